Partial Public Class FormSet2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents nudAxes2 As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents mnuMode As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuActions As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents txtA0Dir As System.Windows.Forms.TextBox
    Friend WithEvents txtA0Long As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnAmend As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTiltplate As System.Windows.Forms.TextBox
    Friend WithEvents cmbTiltplate As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSet2))
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtA0Dir = New System.Windows.Forms.TextBox
        Me.txtA0Long = New System.Windows.Forms.TextBox
        Me.btnSave = New System.Windows.Forms.Button
        Me.mnuMode = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuActions = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.txtTiltplate = New System.Windows.Forms.TextBox
        Me.btnAmend = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbTiltplate = New System.Windows.Forms.ComboBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnDelete = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.nudAxes2 = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'txtA0Dir
        '
        resources.ApplyResources(Me.txtA0Dir, "txtA0Dir")
        Me.txtA0Dir.Name = "txtA0Dir"
        '
        'txtA0Long
        '
        resources.ApplyResources(Me.txtA0Long, "txtA0Long")
        Me.txtA0Long.Name = "txtA0Long"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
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
        Me.mnuActions.MenuItems.Add(Me.MenuItem8)
        resources.ApplyResources(Me.mnuActions, "mnuActions")
        '
        'MenuItem2
        '
        resources.ApplyResources(Me.MenuItem2, "MenuItem2")
        '
        'MenuItem8
        '
        resources.ApplyResources(Me.MenuItem8, "MenuItem8")
        '
        'txtTiltplate
        '
        resources.ApplyResources(Me.txtTiltplate, "txtTiltplate")
        Me.txtTiltplate.Name = "txtTiltplate"
        '
        'btnAmend
        '
        resources.ApplyResources(Me.btnAmend, "btnAmend")
        Me.btnAmend.Name = "btnAmend"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'cmbTiltplate
        '
        resources.ApplyResources(Me.cmbTiltplate, "cmbTiltplate")
        Me.cmbTiltplate.Name = "cmbTiltplate"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.OrangeRed
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'nudAxes2
        '
        resources.ApplyResources(Me.nudAxes2, "nudAxes2")
        Me.nudAxes2.Name = "nudAxes2"
        '
        'FormSet2
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.nudAxes2)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cmbTiltplate)
        Me.Controls.Add(Me.txtA0Dir)
        Me.Controls.Add(Me.txtA0Long)
        Me.Controls.Add(Me.btnAmend)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtTiltplate)
        Me.Controls.Add(Me.Label1)
        Me.Menu = Me.mnuMode
        Me.Name = "FormSet2"
        Me.ResumeLayout(False)

    End Sub

End Class
