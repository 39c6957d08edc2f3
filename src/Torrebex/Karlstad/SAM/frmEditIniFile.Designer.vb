Namespace Torrebex.Karlstad.SAM
Partial Public Class frmEditIniFile
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)

    End Sub

    Friend WithEvents mainTableStyle As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents grdEditIniFile As System.Windows.Forms.DataGrid
    Friend WithEvents lblEditIniFile As System.Windows.Forms.Label
    Friend WithEvents txtGrid As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents mainTableTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents mainTableTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmEditIniFile))
        Me.grdEditIniFile = New System.Windows.Forms.DataGrid
        Me.mainTableStyle = New System.Windows.Forms.DataGridTableStyle
        Me.mainTableTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.mainTableTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.btnSave = New System.Windows.Forms.Button
        Me.lblEditIniFile = New System.Windows.Forms.Label
        Me.txtGrid = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        '
        'grdEditIniFile
        '
        Me.grdEditIniFile.Location = New System.Drawing.Point(8, 24)
        Me.grdEditIniFile.Size = New System.Drawing.Size(224, 144)
        Me.grdEditIniFile.TableStyles.Add(Me.mainTableStyle)
        '
        'mainTableStyle
        '
        Me.mainTableStyle.GridColumnStyles.Add(Me.mainTableTextBoxColumn1)
        Me.mainTableStyle.GridColumnStyles.Add(Me.mainTableTextBoxColumn2)
        Me.mainTableStyle.MappingName = "level"
        '
        'mainTableTextBoxColumn1
        '
        Me.mainTableTextBoxColumn1.HeaderText = "Settings"
        Me.mainTableTextBoxColumn1.MappingName = "settings"
        Me.mainTableTextBoxColumn1.NullText = ""
        Me.mainTableTextBoxColumn1.Width = 150
        '
        'mainTableTextBoxColumn2
        '
        Me.mainTableTextBoxColumn2.HeaderText = "Value"
        Me.mainTableTextBoxColumn2.MappingName = "value"
        Me.mainTableTextBoxColumn2.NullText = "(null)"
        Me.mainTableTextBoxColumn2.Width = 70
        '
        'btnSave
        '
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnSave.Location = New System.Drawing.Point(80, 184)
        Me.btnSave.Size = New System.Drawing.Size(72, 32)
        Me.btnSave.Text = "Save"
        '
        'lblEditIniFile
        '
        Me.lblEditIniFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblEditIniFile.Location = New System.Drawing.Point(8, 8)
        Me.lblEditIniFile.Size = New System.Drawing.Size(200, 14)
        Me.lblEditIniFile.Text = "SAM_PPC_INI.XML:"
        '
        'txtGrid
        '
        Me.txtGrid.Location = New System.Drawing.Point(24, 80)
        Me.txtGrid.MaxLength = 55
        Me.txtGrid.Text = ""
        Me.txtGrid.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnCancel.Location = New System.Drawing.Point(160, 184)
        Me.btnCancel.Size = New System.Drawing.Size(72, 32)
        Me.btnCancel.Text = "Cancel"
        '
        'frmEditIniFile
        '
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtGrid)
        Me.Controls.Add(Me.lblEditIniFile)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.grdEditIniFile)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Text = APP_NAME

    End Sub

End Class
End Namespace
