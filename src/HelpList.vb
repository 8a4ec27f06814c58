''' <summary>
''' The lookup list that HelpShow opens: Enter or a double-click on a row returns its sField
''' value; Esc or closing returns the value it was opened with.
''' </summary>
Public Class HelpList
    Private sField As String
    Private sResult As String

    Public Function Pick(ByVal dtList As DataTable, ByVal sFieldName As String, ByVal sValue As String) As String
        sField = sFieldName
        sResult = sValue
        dgvHelp.DataSource = dtList.DefaultView
        ShowDialog()
        Return sResult
    End Function

    Private Sub HelpList_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim iRow As Integer
        For iRow = 0 To dgvHelp.Rows.Count - 1
            If dgvHelp.Rows(iRow).Cells(sField).Value.ToString = sResult Then
                dgvHelp.CurrentCell = dgvHelp.Rows(iRow).Cells(0)
            End If
        Next
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Select Case keyData
            Case Keys.Enter
                PickRow(dgvHelp.CurrentRow)
                Return True
            Case Keys.Escape
                Close()
                Return True
        End Select
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub dgvHelp_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvHelp.CellDoubleClick
        If e.RowIndex >= 0 Then PickRow(dgvHelp.Rows(e.RowIndex))
    End Sub

    Private Sub PickRow(ByVal dgvRow As DataGridViewRow)
        If dgvRow IsNot Nothing Then sResult = dgvRow.Cells(sField).Value.ToString
        Close()
    End Sub
End Class
