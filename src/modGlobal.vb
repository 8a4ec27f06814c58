''' <summary>
''' The suite's shared module: the session globals that the menu program sets before it opens a
''' screen, and the data, lookup and screen-opening functions that the screens call.
''' </summary>
Public Module modGlobal
    Public sMenudesc As String, sCompName As String, sUserId As String, sAccess As String
    Public sComponentPath As String, sStartupPath As String
    Public mcalcdate As Date
    Public dtbranches As DataTable
    Public sBranCode As String, sbranlist As String
    Public sDtQuery As String, sDTDefaultFMT As String
    Public sReportLimitDays As Integer
    Public sYearTag As String
    Public dsnCompType As String, dsnCompStr As String
    Public scompnameprint As String
    Public sLinkDoc As String, sFormname As String

    ''' <summary>
    ''' Fills a table from the query and puts a serial "rowid" column (1, 2, 3 ...) first.
    ''' </summary>
    Public Function getdataseq(ByVal dsnType As String, ByVal dsnStr As String, ByVal sQuery As String) As DataTable
        Dim dtTable As DataTable = getdata(dsnStr, New SqlCommand(sQuery))
        Dim iRow As Integer
        dtTable.Columns.Add("rowid", GetType(Integer)).SetOrdinal(0)
        For iRow = 0 To dtTable.Rows.Count - 1
            dtTable.Rows(iRow)!rowid = iRow + 1
        Next
        Return dtTable
    End Function

    Private Function getdata(ByVal dsnStr As String, ByVal cmdQuery As SqlCommand) As DataTable
        Dim dtTable As New DataTable
        Dim daData As New SqlDataAdapter(cmdQuery)
        Using conData As New SqlConnection(dsnStr)
            cmdQuery.Connection = conData
            daData.Fill(dtTable)
        End Using
        Return dtTable
    End Function

    ''' <summary>
    ''' The salesperson accounts of a branch, with columns acctcode and acctdesc.
    ''' </summary>
    Public Function GetSalePersons(ByVal sBranch As String) As DataTable
        Dim cmdQuery As New SqlCommand("select acctcode,acctdesc from glaccts" & sYearTag & " where brancode=@brancode and accttype='SALESPERSONS' order by acctdesc")
        cmdQuery.Parameters.AddWithValue("@brancode", sBranch)
        Return getdata(dsnCompStr, cmdQuery)
    End Function

    ''' <summary>
    ''' The suite's lookup list. For "acctcode" it lists the accounts of the branch and returns the
    ''' sField value of the chosen row, or sValue when the list is closed without a choice.
    ''' </summary>
    Public Function HelpShow(ByVal sHelpType As String, ByVal sCallForm As String, ByVal sValue As String, ByVal sField As String, ByVal sBranch As String, ByVal sCondition As String) As String
        Dim cmdQuery As SqlCommand
        Select Case sHelpType
            Case "acctcode"
                cmdQuery = New SqlCommand("select acctcode,acctdesc from glaccts" & sYearTag & " where brancode=@brancode order by acctcode")
                cmdQuery.Parameters.AddWithValue("@brancode", sBranch)
                Return New HelpList().Pick(getdata(dsnCompStr, cmdQuery), sField, sValue)
        End Select
        Return sValue
    End Function

    ''' <summary>
    ''' Opens the suite screen sForm from its dll in sComponentPath, non-modal, for the document and
    ''' branch given; the screen's title is sMenudesc.
    ''' </summary>
    Public Sub ShowSource(ByVal sForm As String, ByVal sDoc As String, ByVal dBranch As Decimal)
        Dim tForm As Type
        Dim frmSource As Form
        For Each tForm In System.Reflection.Assembly.LoadFrom(IO.Path.Combine(sComponentPath, sForm & ".dll")).GetTypes()
            If tForm.Name = sForm Then
                frmSource = Activator.CreateInstance(tForm, sDoc, dBranch)
                frmSource.Text = sMenudesc
                frmSource.Show()
                Exit Sub
            End If
        Next
    End Sub
End Module
