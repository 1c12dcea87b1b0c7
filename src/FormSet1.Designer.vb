<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSet1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents mnuDeleteSite As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSet1))
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtOp = New System.Windows.Forms.TextBox
        Me.btnSetSave = New System.Windows.Forms.Button
        Me.txtSiteName = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtTiltPlates = New System.Windows.Forms.TextBox
        Me.mnuMode = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuActions = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuRegFob = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuDLoad = New System.Windows.Forms.MenuItem
        Me.mnuDeleteSite = New System.Windows.Forms.MenuItem
        Me.labNewSite = New System.Windows.Forms.Label
        Me.txtSiteCode = New System.Windows.Forms.TextBox
        Me.btnRead = New System.Windows.Forms.Button
        Me.txtFobMess = New System.Windows.Forms.TextBox
        Me.txtFobMess2 = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.cmbSite = New System.Windows.Forms.ComboBox
        Me.labChangeSite = New System.Windows.Forms.Label
        Me.radNew = New System.Windows.Forms.RadioButton
        Me.radChange = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.InputPanel2 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.SuspendLayout()
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtOp
        '
        resources.ApplyResources(Me.txtOp, "txtOp")
        Me.txtOp.Name = "txtOp"
        '
        'btnSetSave
        '
        resources.ApplyResources(Me.btnSetSave, "btnSetSave")
        Me.btnSetSave.Name = "btnSetSave"
        '
        'txtSiteName
        '
        resources.ApplyResources(Me.txtSiteName, "txtSiteName")
        Me.txtSiteName.Name = "txtSiteName"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtTiltPlates
        '
        resources.ApplyResources(Me.txtTiltPlates, "txtTiltPlates")
        Me.txtTiltPlates.Name = "txtTiltPlates"
        '
        'mnuMode
        '
        Me.mnuMode.MenuItems.Add(Me.MenuItem1)
        Me.mnuMode.MenuItems.Add(Me.mnuActions)
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.MenuItem4)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem5)
        resources.ApplyResources(Me.MenuItem1, "MenuItem1")
        '
        'MenuItem4
        '
        resources.ApplyResources(Me.MenuItem4, "MenuItem4")
        '
        'MenuItem5
        '
        resources.ApplyResources(Me.MenuItem5, "MenuItem5")
        '
        'mnuActions
        '
        Me.mnuActions.MenuItems.Add(Me.MenuItem2)
        Me.mnuActions.MenuItems.Add(Me.mnuRegFob)
        Me.mnuActions.MenuItems.Add(Me.MenuItem7)
        Me.mnuActions.MenuItems.Add(Me.MenuDLoad)
        Me.mnuActions.MenuItems.Add(Me.mnuDeleteSite)
        resources.ApplyResources(Me.mnuActions, "mnuActions")
        '
        'MenuItem2
        '
        resources.ApplyResources(Me.MenuItem2, "MenuItem2")
        '
        'mnuRegFob
        '
        resources.ApplyResources(Me.mnuRegFob, "mnuRegFob")
        '
        'MenuItem7
        '
        resources.ApplyResources(Me.MenuItem7, "MenuItem7")
        '
        'MenuDLoad
        '
        resources.ApplyResources(Me.MenuDLoad, "MenuDLoad")
        '
        'mnuDeleteSite
        '
        resources.ApplyResources(Me.mnuDeleteSite, "mnuDeleteSite")
        '
        'labNewSite
        '
        resources.ApplyResources(Me.labNewSite, "labNewSite")
        Me.labNewSite.Name = "labNewSite"
        '
        'txtSiteCode
        '
        resources.ApplyResources(Me.txtSiteCode, "txtSiteCode")
        Me.txtSiteCode.Name = "txtSiteCode"
        '
        'btnRead
        '
        resources.ApplyResources(Me.btnRead, "btnRead")
        Me.btnRead.Name = "btnRead"
        '
        'txtFobMess
        '
        Me.txtFobMess.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.txtFobMess, "txtFobMess")
        Me.txtFobMess.ForeColor = System.Drawing.Color.White
        Me.txtFobMess.Name = "txtFobMess"
        '
        'txtFobMess2
        '
        Me.txtFobMess2.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.txtFobMess2, "txtFobMess2")
        Me.txtFobMess2.ForeColor = System.Drawing.Color.White
        Me.txtFobMess2.Name = "txtFobMess2"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        '
        'cmbSite
        '
        resources.ApplyResources(Me.cmbSite, "cmbSite")
        Me.cmbSite.Name = "cmbSite"
        '
        'labChangeSite
        '
        resources.ApplyResources(Me.labChangeSite, "labChangeSite")
        Me.labChangeSite.Name = "labChangeSite"
        '
        'radNew
        '
        resources.ApplyResources(Me.radNew, "radNew")
        Me.radNew.Name = "radNew"
        '
        'radChange
        '
        resources.ApplyResources(Me.radChange, "radChange")
        Me.radChange.Name = "radChange"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'InputPanel2
        '
        '
        'FormSet1
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.radChange)
        Me.Controls.Add(Me.radNew)
        Me.Controls.Add(Me.labChangeSite)
        Me.Controls.Add(Me.cmbSite)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtFobMess2)
        Me.Controls.Add(Me.txtFobMess)
        Me.Controls.Add(Me.btnRead)
        Me.Controls.Add(Me.txtSiteCode)
        Me.Controls.Add(Me.labNewSite)
        Me.Controls.Add(Me.txtTiltPlates)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtOp)
        Me.Controls.Add(Me.btnSetSave)
        Me.Controls.Add(Me.txtSiteName)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Menu = Me.mnuMode
        Me.Name = "FormSet1"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mnuMode As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuActions As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents txtOp As System.Windows.Forms.TextBox
    Friend WithEvents txtSiteName As System.Windows.Forms.TextBox
    Friend WithEvents txtSiteCode As System.Windows.Forms.TextBox
    Friend WithEvents btnSetSave As System.Windows.Forms.Button
    Friend WithEvents btnRead As System.Windows.Forms.Button
    Friend WithEvents mnuRegFob As System.Windows.Forms.MenuItem
    Friend WithEvents txtFobMess As System.Windows.Forms.TextBox
    Friend WithEvents txtFobMess2 As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MenuDLoad As System.Windows.Forms.MenuItem
    Friend WithEvents labNewSite As System.Windows.Forms.Label
    Friend WithEvents cmbSite As System.Windows.Forms.ComboBox
    Friend WithEvents labChangeSite As System.Windows.Forms.Label
    Friend WithEvents radNew As System.Windows.Forms.RadioButton
    Friend WithEvents radChange As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents InputPanel2 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents txtTiltPlates As System.Windows.Forms.TextBox
End Class
