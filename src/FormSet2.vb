' Drives the setup of tiltplates for the current site: a new plate is typed into txtTiltplate,
' while an existing one is picked from cmbTiltplate to be amended or deleted. NeworAmend ("N" or
' "A") sets where the plate name comes from, what checkFields tests, and the mode passed to
' saveTiltplate. intHolesSetUp counts the site's plates against intTiltplates. Once the target is
' met, enterAmendMode keeps the form on the combo. Whichever of the text box and the combo is
' visible shows the current mode.
Imports Tilt_Port.MiscRoutines

Partial Public Class FormSet2

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private strNextHole As String
    Private strMaxBorehole As String
    ''' <summary>
    ''' Count of plates on the site, read from countTiltplates on load, raised by each new save and
    ''' lowered by each delete.
    ''' </summary>
    Private intHolesSetUp As Short
    Private objTiltplate As Tiltplate
    ''' <summary>
    ''' "N" for entering a new plate, "A" for amending one chosen in the combo.
    ''' </summary>
    Private NeworAmend As Char
    Private strLastHole As String
    ''' <summary>
    ''' Set once the plate target is reached, so a saved amendment leaves the form in amend mode. A
    ''' delete clears it again.
    ''' </summary>
    Private blnAllDone As Boolean = False
    Private chUnits As Char

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmUse1.Show()
    End Sub

    Private Sub FormSet2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ControlBox = False
        MinimizeBox = False
        MenuItem4.Enabled = False
        ' Start in new-entry mode. The check below may switch to amend mode.
        NeworAmend = "N"

        Try
            popTiltplateCombo(cmbTiltplate)
            intHolesSetUp = countTiltplates(strSiteCode)
            ' Amend is offered only when the site already has at least one plate to pick.
            If intHolesSetUp > 0 Then
                btnAmend.Enabled = True
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        clearScreen()
        ' If the site already has the expected number of plates, the form opens straight into
        ' amend mode on the first plate.
        If intHolesSetUp >= intTiltplates Then
            NeworAmend = "A"
            myBeep()
            MessageBox.Show(resMgr.GetString("Holesdone"))
            enterAmendMode()
        End If
    End Sub


    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        shutDown()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim strTiltplate As String

        ' The name passed to saveTiltplate must match the mode: typed text for a new plate, the
        ' combo's value for an amendment.
        If NeworAmend = "N" Then
            strTiltplate = txtTiltplate.Text
        Else
            strTiltplate = cmbTiltplate.SelectedValue.ToString
        End If

        Try

            If checkFields() Then
                ' The axis count is read from the control's text through Convert.ToInt32.
                ' Non-numeric text raises an exception, which the Catch below shows.
                If saveTiltplate(strTiltplate, txtA0Dir.Text, strProbeType, CShort(Convert.ToInt32(nudAxes2.Text)), NeworAmend) Then

                    If NeworAmend = "N" Then
                        intHolesSetUp += 1
                        popTiltplateCombo(cmbTiltplate)
                        ' With intTiltplates = 3, saving the third new plate makes intHolesSetUp
                        ' 3, so this test fails and the form moves to amend mode.
                        If intHolesSetUp < intTiltplates Then
                            clearScreen()
                            MessageBox.Show(resMgr.GetString("Saved"))
                            btnAmend.Enabled = True


                        Else
                            MessageBox.Show(resMgr.GetString("Holesdone"))
                            enterAmendMode()
                        End If
                    Else
                        ' Below the target, an amendment returns the form to new-entry mode. At
                        ' the target, it stays on the combo.
                        If Not blnAllDone Then
                            cmbTiltplate.Visible = False
                            txtTiltplate.Visible = True
                            NeworAmend = "N"
                            btnAmend.Enabled = True
                            Panel1.Visible = False
                        End If
                        clearScreen()
                    End If
                Else
                    MessageBox.Show("Error on save")
                End If
            Else
                myBeep()
                MessageBox.Show(resMgr.GetString("Flds"))

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub


    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        startAgain()
    End Sub

    ''' <summary>
    ''' Loads the plate selected in the combo through Tiltplate.read and sets the mode from the
    ''' result: amend on success, new entry when no record is found.
    ''' </summary>
    Private Sub getHole()
        objTiltplate = New Tiltplate(strSiteCode, CStr(cmbTiltplate.SelectedValue))
        If objTiltplate.read Then
            With objTiltplate

                txtA0Dir.Text = .A0Dir
                nudAxes2.Text = Convert.ToString(.Axes)
                ' strProbeType is shared state that btnSave later passes to saveTiltplate, so
                ' loading a plate resets it to "H".
                strProbeType = "H"

            End With
            NeworAmend = "A"

        Else
            myBeep()
            MessageBox.Show(resMgr.GetString("Bhnotdone"))
            txtA0Dir.Text = ""
            txtA0Long.Text = ""
            nudAxes2.Text = "1"
            NeworAmend = "N"
            txtTiltplate.Visible = True
            cmbTiltplate.Visible = False
            btnAmend.Enabled = True
        End If
    End Sub

    Private Sub clearScreen()

        txtA0Dir.Text = ""
        nudAxes2.Text = "1"
        txtTiltplate.Text = ""
        txtTiltplate.Focus()
    End Sub

    ''' <summary>
    ''' In new mode, needs a direction and a plate name. In amend mode, needs a direction and a
    ''' selected plate. It also empties txtA0Long on each call.
    ''' </summary>
    Private Function checkFields() As Boolean
        Dim fieldsOK As Boolean = True

        txtA0Long.Text = ""

        If NeworAmend = "N" Then

            If txtA0Dir.Text = "" OrElse txtTiltplate.Text = "" Then
                fieldsOK = False
            Else
                ' The name must start with letters, digits, hyphens, underscores or whitespace,
                ' and may then contain dots. "BH-1.2" passes, but ".A" and "BH#1" fail.
                If Not System.Text.RegularExpressions.Regex.Match(txtTiltplate.Text, "^[a-zA-Z\-_\s0-9]+[a-zA-Z\-_\s0-9.]*$").Success Then
                    fieldsOK = False
                End If

            End If
        Else
            If txtA0Dir.Text = "" OrElse cmbTiltplate.SelectedValue.ToString = "" Then
                fieldsOK = False

            End If
        End If

        Return fieldsOK
    End Function

    ''' <summary>
    ''' Switches to the combo and loads whatever plate it currently shows.
    ''' </summary>
    Private Sub btnAmend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAmend.Click
        txtTiltplate.Visible = False
        cmbTiltplate.Visible = True
        btnAmend.Enabled = False
        getHole()
    End Sub

    Private Sub enterAmendMode()
        btnAmend.Enabled = False
        txtTiltplate.Visible = False
        cmbTiltplate.Visible = True
        ' Marks the target as met, so later amendments don't fall back to new entry.
        blnAllDone = True
        ' The filled combo already stands on the first plate, so setting the index raises no
        ' SelectedIndexChanged, and getHole loads that plate here.
        cmbTiltplate.SelectedIndex = 0
        getHole()
        ' Enables the menu item whose handler calls setupUserForm.
        MenuItem5.Enabled = True

    End Sub


    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click

        setupUserForm()
    End Sub

    Private Sub cmbTiltplate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTiltplate.SelectedIndexChanged

        ' Popups of the combo while it is hidden, such as the refills after a save or a delete,
        ' change the selection without loading a plate into the fields.
        If cmbTiltplate.Visible Then getHole()

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' Deletes only when a plate is selected. Otherwise it just beeps.
        If CStr(cmbTiltplate.SelectedValue) <> "" Then
            deleteTiltplate(cmbTiltplate.SelectedValue.ToString)
            intHolesSetUp -= 1
            MessageBox.Show(resMgr.GetString("Deleted"))
            cmbTiltplate.Visible = False
            popTiltplateCombo(cmbTiltplate)
            ' After a delete the form returns to new-entry mode, so the deleted plate can be
            ' replaced.
            blnAllDone = False
            txtTiltplate.Visible = True
            NeworAmend = "N"
            btnAmend.Enabled = True
            Panel1.Visible = False
            clearScreen()
        Else
            myBeep()
        End If

    End Sub

    Private Sub MenuItem3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        startAgain()

    End Sub

    Private Sub nudAxes_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub nudAxes2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudAxes2.TextChanged

    End Sub
End Class
