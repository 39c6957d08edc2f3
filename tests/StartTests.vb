Imports SAM_PPC.Torrebex.Karlstad.SAM

Public Class StartTests

    <Fact>
    Public Sub Start_ReadsShippedSettingsFile()
        Dim objSetting As New Setting
        objSetting.readXmlFile("SAM_PPC_INI.XML")
        Assert.True(objSetting.getEnabledAssetId())
        Assert.Equal(10, objSetting.getAssetIdLength())
        Assert.Equal("AST-", objSetting.getAssetTriGram())
        Assert.True(objSetting.getEnableAssetControl())
        Assert.Equal("Y", objSetting.getEnable2DScanner())
        Assert.Equal("A", objSetting.getEnable2DButtonState())
    End Sub

End Class
