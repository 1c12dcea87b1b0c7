Public Class Form1

    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New Form1)


    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim theVersion As String = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Major & "." & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Minor & "." & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Build

        labVersion.Text = "Version " & theVersion

        '##############################################
        '  In the designer, set things up so this form cannot be exited.
        '####################################

        Me.ControlBox = False     ' No creates 'X' in caption bar
        ' With the control box and minimize box removed, the Exit menu command is the only way out
        ' of this form.
        Me.MinimizeBox = False    ' No creates double bar instead of icon.

        '##############################################
        '  Enable and display menu items.
        '####################################

        Me.MenuItem4.Enabled = True
        Me.MenuItem5.Enabled = True

        '##############################################
        '  Display form
        '##############################################

        Me.Show()           ' Display form


        '##############################################
        '  Set form variable in routines module.
        '############################################

        frmWelcome = Me   ' Set form variable in Routines module to this form instance

        '######################################
        '  Open database connection.
        '############################################

        ' The mode radio buttons are enabled only when connOpen opens the database.
        If connOpen() Then
            radUser.Enabled = True
            radSetup.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Exit is handed to shutDown in the routines module rather than closing this form directly.
    ''' </summary>
    Private Sub MenuActionExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        shutDown()   ' Call the quit function in the routines module

    End Sub

    Private Sub MenuModeUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        setupUserForm()

    End Sub

    Private Sub MenuModeSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        setupSetupForm()
    End Sub

    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        If radUser.Checked = True Then
            setupUserForm()
        ElseIf radSetup.Checked = True Then
            setupSetupForm()
        Else
            ' With neither mode checked, nothing opens; the operator hears a beep and is asked to
            ' choose a mode.
            myBeep()
            Call MessageBox.Show(resMgr.GetString("Choosemode"))
        End If

    End Sub

    Private Sub Label2_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.ParentChanged

    End Sub
End Class
