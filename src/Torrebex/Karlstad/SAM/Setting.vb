' Holds the application settings. readXmlFile loads them from an XML file into a DataSet and
' copies them into fields, and the get and set methods expose them. Scanner reads the 2D scanner
' and button-state strings to choose its decoders, and the Boolean getters turn Y flags into True.
Imports System
Imports System.IO
Imports System.Data
Imports System.Xml
Imports System.Math
Imports System.Security.Cryptography

Namespace Torrebex.Karlstad.SAM
    Public Class Setting

#Region "private variables"

        Private strSiteID As String
        Private strUserID As String
        Private strAssetTriGram As String
        Private strEnableAssetControl As String
        Private blnIsAssetControlEnable As Boolean
        Private strEnabledAssetID As String
        Private blnIsAssetIdEnable As Boolean
        Private intAssetIDLength As Integer
        Private strEnable2DScanner As String
        Private strEnable2DButtonState As String
        ''' <summary>
        ''' Reused by each readXmlFile call. It is cleared first so rows from an earlier load cannot
        ''' shift the row indexes read below.
        ''' </summary>
        Private objDataSet As New DataSet
        Private Const APP_NAME As String = "SAM"
        Private Const READ_INI_FILE As String = "Could not read INI-file, SAM_PPC_INI.xml"

#End Region

#Region "Properties"

        Public Function getSiteId() As String
            getSiteId = strSiteID
        End Function

        Public Function getUserId() As String
            getUserId = strUserID
        End Function


        Public Function getAssetTriGram() As String
            getAssetTriGram = strAssetTriGram
        End Function

        ''' <summary>
        ''' Only an exact uppercase Y gives True. Any other text, or Nothing before a load, gives
        ''' False. The result is also kept in blnIsAssetControlEnable.
        ''' </summary>
        Public Function getEnableAssetControl() As Boolean

            If strEnableAssetControl = "Y" Then
                blnIsAssetControlEnable = True
            Else
                blnIsAssetControlEnable = False
            End If
            getEnableAssetControl = blnIsAssetControlEnable
        End Function

        Public Function getEnabledAssetId() As Boolean

            If strEnabledAssetID = "Y" Then
                blnIsAssetIdEnable = True
            Else
                blnIsAssetIdEnable = False
            End If
            getEnabledAssetId = blnIsAssetIdEnable
        End Function
        Public Function getAssetIdLength() As Integer
            getAssetIdLength = intAssetIDLength
        End Function
        Public Function getEnable2DScanner() As String
            getEnable2DScanner = strEnable2DScanner
        End Function
        Public Function getEnable2DButtonState() As String
            getEnable2DButtonState = strEnable2DButtonState
        End Function

        Public Sub setUserId(ByVal strValue As String)
            strUserID = strValue
        End Sub

        Public Sub setAssetTriGram(ByVal strValue As String)
            strAssetTriGram = strValue
        End Sub

        Public Sub setEnableAssetControl(ByVal strValue As String)
            strEnableAssetControl = strValue
        End Sub

        Public Sub setEnabledAssetId(ByVal strValue As String)
            strEnabledAssetID = strValue
        End Sub

        Public Sub setAssetIdLength(ByVal intValue As Integer)
            intAssetIDLength = intValue
        End Sub
        Public Sub setEnable2DScanner(ByVal strValue As String)
            strEnable2DScanner = strValue
        End Sub
        Public Sub setEnable2DButtonState(ByVal strValue As String)
            strEnable2DButtonState = strValue
        End Sub
#End Region

#Region "public Functions"

        ''' <summary>
        ''' Values are read by position from the value column of the level table: row 0 is the
        ''' asset-ID flag, 1 the asset-ID length, 2 the trigram, 3 asset control, 4 the 2D scanner
        ''' and 5 the 2D button state. Any failure, such as a missing file, fewer than six rows or a
        ''' non-numeric length, shows one message. Fields set before the failure keep their new
        ''' values, and the later ones keep their old values.
        ''' </summary>
        Public Sub readXmlFile(ByVal strFileName As String)
            Try

                objDataSet.Clear()
                objDataSet.ReadXml(strFileName)

                strEnabledAssetID = CStr(objDataSet.Tables("level").Rows(0).Item("value"))
                intAssetIDLength = CInt(objDataSet.Tables("level").Rows(1).Item("value"))
                strAssetTriGram = CStr(objDataSet.Tables("level").Rows(2).Item("value"))
                ' A three-letter trigram gets a trailing hyphen: inserting at index 3 of ABC gives
                ' ABC-.
                If strAssetTriGram.Length = 3 Then
                    strAssetTriGram = strAssetTriGram.Insert(3, "-")
                End If
                strEnableAssetControl = CStr(objDataSet.Tables("level").Rows(3).Item("value"))
                strEnable2DScanner = CStr(objDataSet.Tables("level").Rows(4).Item("value"))
                strEnable2DButtonState = CStr(objDataSet.Tables("level").Rows(5).Item("value"))

            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(Setting.READ_INI_FILE, Setting.APP_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, System.Windows.Forms.MessageBoxDefaultButton.Button1)

            End Try
        End Sub
#End Region

    End Class
End Namespace
