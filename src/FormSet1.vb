Imports System.IO.Ports

Public Class FormSet1

    ''' <summary>
    ''' Holds "N" for a new site or "A" for an amended one, as set by the radio handler, and is
    ''' passed to saveSite.
    ''' </summary>
    Private NeworAmend As Char
    ''' <summary>
    ''' True only after a successful readSite, and cleared when switching to a new site.
    ''' </summary>
    Dim blnSiteRead As Boolean = False

    Private Sub FormSet1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' With no control box, the form is left only through the menu items that call shutDown or
        ' startAgain.
        Me.ControlBox = False
        Me.MinimizeBox = False

        ' disable run from collection menu  item
        MenuItem4.Enabled = False

        ' show me in order to get handle so that main form can be parent of any child forms
        frmSetup1.Show()

        ' disable remaining fields
        txtTiltPlates.Enabled = False
        ' Site fields stay disabled until a mode is chosen or a site is read.
        txtSiteName.Enabled = False
        btnSetSave.Enabled = False

        ' hide warning messages
        txtFobMess.Visible = False
        txtFobMess2.Visible = False
        btnOK.Visible = False


    End Sub

    Private Sub btnSetSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetSave.Click

        ' trap possible empty values
        If fieldsOK() Then
            If radNew.Checked Then
                ' In amend mode strSiteCode already holds the combo selection, so only a new site
                ' takes its code from the text box.
                strSiteCode = txtSiteCode.Text
            End If

            strSiteName = txtSiteName.Text
            strOperator = txtOp.Text
            intTiltplates = CType(txtTiltPlates.Text, Short)
            ' saveSite receives only the mode, so the shared fields above must be set first.
            saveSite(NeworAmend)


            frmSetup2.Show()
        Else
            myBeep()
            MessageBox.Show(resMgr.GetString("Flds"))
        End If

    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        shutDown()
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        startAgain()
    End Sub

    ''' <summary>
    ''' Returns False when neither mode radio is checked, so saveSite is never reached with
    ''' NeworAmend unset.
    ''' </summary>
    Private Function fieldsOK() As Boolean

        Dim tmp As Boolean
        Dim shtPlates As Short

        tmp = True
        If radNew.Checked Then
            ' The plate text must be a Short, and zero, empty or letters count as missing.
            If txtSiteCode.Text = "" Or txtSiteName.Text = "" Or Not Short.TryParse(txtTiltPlates.Text, shtPlates) OrElse shtPlates = 0 Then
                tmp = False
            End If
        ElseIf radChange.Checked Then
            ' site code always present in change mode..so no need to check it
            If txtSiteName.Text = "" Or Not Short.TryParse(txtTiltPlates.Text, shtPlates) OrElse shtPlates = 0 Then
                tmp = False
            End If
        Else
            tmp = False
        End If

        Return tmp

    End Function

    Private Sub btnRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead.Click

        ' in change mode
        btnRead.Enabled = False
        ' Read stays disabled until a combo selection change enables it again.
        If readSite(strSiteCode) Then
            blnSiteRead = True
            txtSiteName.Text = strSiteName
            txtTiltPlates.Text = intTiltplates.ToString
            txtOp.Text = strOperator
        Else
            ' possible database error
        End If

        ' These are enabled even when the read fails, and keep whatever they held before.
        txtSiteName.Enabled = True
        txtTiltPlates.Enabled = True
        btnSetSave.Enabled = True

    End Sub

    ' send synch
    Private Sub mnuRegFob_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegFob.Click

        ' avoid a second time open and close
        If Not commsOpened Then
            openComms()
        End If

        commSend("S" & vbCr)

        RemoveHandler sPort.DataReceived, AddressOf Me.commHandler
        AddHandler sPort.DataReceived, AddressOf Me.commHandler

        EnableWait()

    End Sub

    ''' <summary>
    ''' DataReceived is raised on a worker thread, so the form is updated through Invoke. Compact
    ''' Framework Control.Invoke accepts only an EventHandler delegate, which is why FobMessUpdate
    ''' has that signature. Label4 serves only as the control to marshal through.
    ''' </summary>
    Private Sub commHandler(ByVal sender As Object, ByVal e As SerialDataReceivedEventArgs)


        ' run in seperate thread as message window required
        Label4.Invoke(New System.EventHandler(AddressOf FobMessUpdate))

    End Sub


    ''' <summary>
    ''' Runs on the UI thread. The first data event shows txtFobMess; any later one shows
    ''' txtFobMess2, pauses, then shows OK.
    ''' </summary>
    Private Sub FobMessUpdate(ByVal sender As Object, ByVal e As System.EventArgs)

        ' handler to update form
        If txtFobMess.Visible Then
            txtFobMess2.Visible = True
            ' Paint before wait so the second message is on screen during the pause.
            txtFobMess2.Refresh()
            wait(5)

            btnOK.Visible = True

        Else
            txtFobMess.Visible = True
        End If

    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        txtFobMess.Visible = False
        txtFobMess2.Visible = False
        btnOK.Visible = False

        ' disconnect handler
        RemoveHandler sPort.DataReceived, AddressOf Me.commHandler

        ' restore message on screen
        DisableWait()
        ' The handler is detached before the port closes, so no further data events reach this
        ' form.
        closeComms()


    End Sub


    Private Sub MenuDLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuDLoad.Click

        ' assume comms port open and fob connected and turned on
        ' open dowbnload form
        setupDumpForm()

    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click

        setupUserForm()

    End Sub

    Private Sub cmbSite_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSite.SelectedIndexChanged

        ' set site code
        strSiteCode = cmbSite.SelectedValue.ToString
        ' Enables Read again after btnRead_Click disabled it; Save waits for the new site to be read.
        btnRead.Enabled = True
        btnSetSave.Enabled = False

    End Sub

    ''' <summary>
    ''' This handles both radios, so it also runs for the one being unchecked. Checking radChange
    ''' again on a refused prompt re-enters here, and the Else branch keeps the combo as it is, with
    ''' the site that was read.
    ''' </summary>
    Private Sub radNew_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radNew.CheckedChanged, radChange.CheckedChanged

        ' if new checked
        If radNew.Checked Then
            ' trap case with newly read site info in change mode
            ' and they click on new...
            If blnSiteRead Then
                ' The default answer is No, so a stray tap keeps the site that was read.
                If MessageBox.Show(resMgr.GetString("Newsite"), "", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                    radChange.Checked = True
                    Exit Sub
                End If
            End If
            blnSiteRead = False
            ' set screen
            radNew.Visible = False
            radChange.Visible = False
            txtSiteName.Text = ""
            ' set type
            NeworAmend = "N"
            ' Zero makes fieldsOK fail until a plate count is entered.
            txtTiltPlates.Text = "0"
            txtOp.Text = ""
            labNewSite.Visible = True
            txtSiteCode.Visible = True
            txtSiteCode.Focus()
            labChangeSite.Visible = False
            cmbSite.Visible = False
            txtSiteName.Enabled = True
            txtTiltPlates.Enabled = True
            btnSetSave.Enabled = True
            btnRead.Visible = False
        Else

            ' setup site selection
            If radChange.Checked AndAlso (cmbSite.Visible OrElse buildSiteList(cmbSite)) Then
                ' at least one site so can allow options.
                radNew.Checked = False
                ' radNew stays visible so the user can still switch to creating a site.
                radChange.Visible = False
                ' set initial site code
                strSiteCode = cmbSite.SelectedValue.ToString
                ' set type
                NeworAmend = "A"
                labNewSite.Visible = False
                txtSiteCode.Visible = False
                btnRead.Visible = True
                labChangeSite.Visible = True
                cmbSite.Visible = True
            Else
                ' no sites
                radNew.Visible = True
            End If
        End If


    End Sub

    Private Sub Label1_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.ParentChanged

    End Sub

    Private Sub mnuDeleteSite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteSite.Click

        ' NB dangerous option

        ' delete site
        If strSiteName = "" Then
            MessageBox.Show(resMgr.GetString("Nosite"))
            Exit Sub
        End If
        If MessageBox.Show(resMgr.GetString("Delsure1") & resMgr.GetString("Delsure2"), "", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            deleteSite()

            ' race over usual option.....and clear all again
            txtTiltPlates.Text = ""
            txtOp.Text = ""
            txtSiteCode.Text = ""
            txtSiteName.Text = ""
            ' rebuild combo box
            If buildSiteList(cmbSite) Then
                ' sites still there...just refresh site code
                strSiteCode = cmbSite.SelectedValue.ToString
                btnRead.Enabled = True
            Else
                ' no more sites
                ' all blanks....and possible only valid option is create new site
                ' that is it all fields are visible and for new or amend data entry
                ' but with possible only option as create as amendmode only valid if
                ' one site is present.....so deleting all provides that as only remaining site is new
                ' so only option is new
                ' reset site fields
                cmbSite.Visible = False
                btnRead.Visible = False
                txtTiltPlates.Text = "0"
                txtOp.Text = ""
                txtSiteName.Text = ""
                radNew.Visible = True
                radChange.Visible = False
                ' If radChange was checked, this runs radNew_CheckedChanged again, whose Else
                ' branch shows radNew.
                radChange.Checked = False
                labNewSite.Visible = False
                labChangeSite.Visible = False

            End If
        End If

    End Sub
End Class
