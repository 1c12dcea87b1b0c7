''' <summary>
''' Fills a ComboBox from a two-column data reader. Each row becomes a ComboEntry with column 0 as
''' the code and column 1 as the description. The list is bound so the box shows descriptions and
''' SelectedValue gives codes. The reader is read to its end but is not closed here, so the caller
''' must close it.
''' </summary>
Module Controls

    Friend Class ComboEntry
        Private myCode As String
        Private myDesc As String
        Public Sub New(ByVal strCode As String, ByVal strDesc As String)
            myCode = strCode
            myDesc = strDesc
        End Sub
        Public ReadOnly Property elCode() As String
            Get
                Return myCode
            End Get
        End Property

        Public ReadOnly Property elDesc() As String
            Get
                Return myDesc
            End Get
        End Property
    End Class

    Friend Function build_combo(ByRef drSourceData As SqlServerCe.SqlCeDataReader, ByRef cmbComboBox As ComboBox) As Boolean
        Dim bNodata As Boolean = True
        Dim lstValues As New ArrayList

        While drSourceData.Read
            lstValues.Add(New ComboEntry(drSourceData.Item(0).ToString, drSourceData.Item(1).ToString))
        End While
        ' With no rows, the box is unbound and emptied rather than left showing an earlier list,
        ' and False is returned.
        If lstValues.Count = 0 Then
            myBeep()
            MessageBox.Show(resMgr.GetString("Nodata"))
            bNodata = False
            cmbComboBox.DataSource = Nothing
            cmbComboBox.Items.Clear()
        Else
            cmbComboBox.DataSource = lstValues
            cmbComboBox.DisplayMember = "elDesc"
            cmbComboBox.ValueMember = "elCode"
        End If
        Return bNodata
    End Function

End Module
