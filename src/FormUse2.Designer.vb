Partial Public Class FormUse2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMode As System.Windows.Forms.MainMenu
    Public Shared WithEvents txtReady As System.Windows.Forms.TextBox
    Friend WithEvents radA0 As System.Windows.Forms.RadioButton
    Friend WithEvents radA180 As System.Windows.Forms.RadioButton
    Friend WithEvents txtReading As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtB As System.Windows.Forms.TextBox
    Friend WithEvents txtA As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents labDir As System.Windows.Forms.Label
    Friend WithEvents btnRead As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents labAFace As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents labBReading As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmbTiltplate As System.Windows.Forms.ComboBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormUse2))
        Me.mnuMode = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.txtReading = New System.Windows.Forms.TextBox
        Me.radA0 = New System.Windows.Forms.RadioButton
        Me.radA180 = New System.Windows.Forms.RadioButton
        Me.txtB = New System.Windows.Forms.TextBox
        Me.txtA = New System.Windows.Forms.TextBox
        Me.labBReading = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmbTiltplate = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.labDir = New System.Windows.Forms.Label
        Me.btnRead = New System.Windows.Forms.Button
        Me.labAFace = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'mnuMode
        '
        Me.mnuMode.MenuItems.Add(Me.MenuItem1)
        Me.mnuMode.MenuItems.Add(Me.MenuItem5)
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.MenuItem2)
        resources.ApplyResources(Me.MenuItem1, "MenuItem1")
        '
        'MenuItem5
        '
        Me.MenuItem5.MenuItems.Add(Me.MenuItem6)
        Me.MenuItem5.MenuItems.Add(Me.MenuItem7)
        Me.MenuItem5.MenuItems.Add(Me.MenuItem9)
        resources.ApplyResources(Me.MenuItem5, "MenuItem5")
        '
        'MenuItem6
        '
        resources.ApplyResources(Me.MenuItem6, "MenuItem6")
        '
        'MenuItem7
        '
        resources.ApplyResources(Me.MenuItem7, "MenuItem7")
        '
        'MenuItem9
        '
        resources.ApplyResources(Me.MenuItem9, "MenuItem9")
        '
        'txtReading
        '
        resources.ApplyResources(Me.txtReading, "txtReading")
        Me.txtReading.Name = "txtReading"
        Me.txtReading.ReadOnly = True
        '
        'radA0
        '
        resources.ApplyResources(Me.radA0, "radA0")
        Me.radA0.Name = "radA0"
        '
        'radA180
        '
        resources.ApplyResources(Me.radA180, "radA180")
        Me.radA180.Name = "radA180"
        '
        'txtB
        '
        resources.ApplyResources(Me.txtB, "txtB")
        Me.txtB.Name = "txtB"
        Me.txtB.ReadOnly = True
        '
        'txtA
        '
        resources.ApplyResources(Me.txtA, "txtA")
        Me.txtA.Name = "txtA"
        Me.txtA.ReadOnly = True
        '
        'labBReading
        '
        resources.ApplyResources(Me.labBReading, "labBReading")
        Me.labBReading.Name = "labBReading"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'cmbTiltplate
        '
        resources.ApplyResources(Me.cmbTiltplate, "cmbTiltplate")
        Me.cmbTiltplate.Name = "cmbTiltplate"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'labDir
        '
        resources.ApplyResources(Me.labDir, "labDir")
        Me.labDir.Name = "labDir"
        '
        'btnRead
        '
        resources.ApplyResources(Me.btnRead, "btnRead")
        Me.btnRead.Name = "btnRead"
        '
        'labAFace
        '
        resources.ApplyResources(Me.labAFace, "labAFace")
        Me.labAFace.Name = "labAFace"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'MenuItem2
        '
        resources.ApplyResources(Me.MenuItem2, "MenuItem2")
        '
        'FormUse2
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.labAFace)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.btnRead)
        Me.Controls.Add(Me.labDir)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbTiltplate)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.labBReading)
        Me.Controls.Add(Me.txtA)
        Me.Controls.Add(Me.txtB)
        Me.Controls.Add(Me.txtReading)
        Me.Controls.Add(Me.radA0)
        Me.Controls.Add(Me.radA180)
        Me.Menu = Me.mnuMode
        Me.Name = "FormUse2"
        Me.ResumeLayout(False)

    End Sub

End Class
