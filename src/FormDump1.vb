' Lets the user pick a site, download and mark its readings (all or only new), then delete
' readings (all or only downloaded). The chosen site is kept in the shared
' MiscRoutines.strSiteCode before any button is used. Load sets it from the combo, and so does
' each site change. A finished download hides its controls and shows a done label until the site
' is changed again.
Imports System.Data.SqlServerCe
Public Class FormDump1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub FormDump1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ControlBox = False
        Me.MinimizeBox = False
        labDone1.Visible = False
        labDone2.Visible = False
        ' The combo must be filled first so that it has a selected value to copy into the shared
        ' site code.
        MiscRoutines.buildSiteList(cmbSite)
        MiscRoutines.strSiteCode = cmbSite.SelectedValue.ToString()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        MiscRoutines.shutDown()
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click

        If radAll.Checked = True Or radNew.Checked = True Then

            If radAll.Checked = True Then
                DataRoutines.downloadReadings("ALL")
                ' Marking runs after the download and uses the same mode string.
                DataRoutines.markReadings("ALL")

            Else
                DataRoutines.downloadReadings("NEW")
                DataRoutines.markReadings("NEW")

            End If
            MiscRoutines.myBeep()
            ' The download controls stay hidden until cmbSite_SelectedIndexChanged shows them
            ' again for another site.
            btnStart.Visible = False
            radAll.Visible = False
            radNew.Visible = False
            labDone1.Visible = True
        Else
            MessageBox.Show(MiscRoutines.resMgr.GetString("Allornew"))

        End If

    End Sub

    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click

        ' "ALL" or "DL" picks the deletion mode; with neither option chosen, the user gets a beep
        ' and a prompt.
        If radYesAll.Checked = True Then
            DataRoutines.deleteReadings("ALL")

        ElseIf radYesDL.Checked = True Then
            DataRoutines.deleteReadings("DL")
        Else
            MiscRoutines.myBeep()
            MessageBox.Show(MiscRoutines.resMgr.GetString("Allordownloaded"))

        End If
    End Sub

    Private Sub cmbSite_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSite.SelectedIndexChanged
        MiscRoutines.strSiteCode = cmbSite.SelectedValue.ToString()
        labDone1.Visible = False
        btnStart.Visible = True
        radAll.Visible = True
        radNew.Visible = True
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        MiscRoutines.startAgain()
    End Sub
End Class
