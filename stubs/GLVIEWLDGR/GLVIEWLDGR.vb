' A plain stand-in for the suite's General Ledger screen (GLVIEWLDGR), another component of the
' suite and not this project: it shows the title it was opened with and the account and branch it
' was opened for.
Public Class GLVIEWLDGR
    Inherits System.Windows.Forms.Form

    Private lblSource As New System.Windows.Forms.Label

    Public Sub New(ByVal sAcctCode As String, ByVal dBranch As Decimal)
        lblSource.Dock = System.Windows.Forms.DockStyle.Fill
        lblSource.Text = "Account: " & sAcctCode & "    Branch: " & dBranch
        Me.ClientSize = New System.Drawing.Size(400, 120)
        Me.Controls.Add(lblSource)
    End Sub
End Class
