Partial Class FormDump1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents mnuMode As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuActions As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents radAll As System.Windows.Forms.RadioButton
    Friend WithEvents radNew As System.Windows.Forms.RadioButton
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents labDone1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents radYesAll As System.Windows.Forms.RadioButton
    Friend WithEvents radNo As System.Windows.Forms.RadioButton
    Friend WithEvents radYesDL As System.Windows.Forms.RadioButton
    Friend WithEvents labDone2 As System.Windows.Forms.Label
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbSite As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormDump1))
        Me.mnuMode = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuActions = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.radAll = New System.Windows.Forms.RadioButton
        Me.radNew = New System.Windows.Forms.RadioButton
        Me.btnStart = New System.Windows.Forms.Button
        Me.labDone1 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.radYesDL = New System.Windows.Forms.RadioButton
        Me.radYesAll = New System.Windows.Forms.RadioButton
        Me.radNo = New System.Windows.Forms.RadioButton
        Me.labDone2 = New System.Windows.Forms.Label
        Me.btnDel = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbSite = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMode
        '
        Me.mnuMode.MenuItems.Add(Me.MenuItem1)
        Me.mnuMode.MenuItems.Add(Me.mnuActions)
        '
        'MenuItem1
        '
        resources.ApplyResources(Me.MenuItem1, "MenuItem1")
        '
        'mnuActions
        '
        Me.mnuActions.MenuItems.Add(Me.MenuItem2)
        Me.mnuActions.MenuItems.Add(Me.MenuItem3)
        resources.ApplyResources(Me.mnuActions, "mnuActions")
        '
        'MenuItem2
        '
        resources.ApplyResources(Me.MenuItem2, "MenuItem2")
        '
        'MenuItem3
        '
        resources.ApplyResources(Me.MenuItem3, "MenuItem3")
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'radAll
        '
        resources.ApplyResources(Me.radAll, "radAll")
        Me.radAll.Name = "radAll"
        '
        'radNew
        '
        resources.ApplyResources(Me.radNew, "radNew")
        Me.radNew.Name = "radNew"
        '
        'btnStart
        '
        resources.ApplyResources(Me.btnStart, "btnStart")
        Me.btnStart.Name = "btnStart"
        '
        'labDone1
        '
        resources.ApplyResources(Me.labDone1, "labDone1")
        Me.labDone1.ForeColor = System.Drawing.Color.Green
        Me.labDone1.Name = "labDone1"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.radYesDL)
        Me.Panel1.Controls.Add(Me.radYesAll)
        Me.Panel1.Controls.Add(Me.radNo)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'radYesDL
        '
        resources.ApplyResources(Me.radYesDL, "radYesDL")
        Me.radYesDL.Name = "radYesDL"
        '
        'radYesAll
        '
        resources.ApplyResources(Me.radYesAll, "radYesAll")
        Me.radYesAll.Name = "radYesAll"
        '
        'radNo
        '
        resources.ApplyResources(Me.radNo, "radNo")
        Me.radNo.Name = "radNo"
        '
        'labDone2
        '
        resources.ApplyResources(Me.labDone2, "labDone2")
        Me.labDone2.Name = "labDone2"
        '
        'btnDel
        '
        resources.ApplyResources(Me.btnDel, "btnDel")
        Me.btnDel.Name = "btnDel"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'cmbSite
        '
        resources.ApplyResources(Me.cmbSite, "cmbSite")
        Me.cmbSite.Name = "cmbSite"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'FormDump1
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.cmbSite)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.radNew)
        Me.Controls.Add(Me.radAll)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.labDone2)
        Me.Controls.Add(Me.labDone1)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Menu = Me.mnuMode
        Me.Name = "FormDump1"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
