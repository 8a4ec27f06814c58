' Builds an outstanding-balance report for customer, vendor and dealer ledger accounts as of a
' chosen date, with each net balance split into a debit or credit column and totalled. On load it
' reads permission flags from sAccess, restores the last-used date from a parameter file, and
' fills the branch checklist and salesperson list. The Show button turns the checked branches,
' account range and salesperson into one SQL query over three unioned sources, binds the result to
' the grid, and then fills Debit, Credit and the totals from the hidden ClosAmnt column. Printing
' and Excel export both render the grid as it stands through ConvertToHtmlFile, so they show only
' what the last Show produced. Double-clicking a row hands the account code to ShowSource to open
' its ledger.
Imports System
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Text
Public Class GLViewOuts

#Region " Declarations "

    ''' <summary>
    ''' Counts validation failures in the current Show or print run; it is reset to 0 at the start
    ''' of each run, and any positive value stops that run.
    ''' </summary>
    Private misErrors As Integer
    ''' <summary>
    ''' SQL text rebuilt from scratch on every Show click and passed once to getdataseq.
    ''' </summary>
    Private mQuery As String
    Private mErrMessage As String
    ''' <summary>
    ''' Each flag is True only when its character in sAccess is "1": add is position 1, edit is 2
    ''' and delete is 3.
    ''' </summary>
    Private AlowAdd As Boolean, AlowEdt As Boolean, AlowDel As Boolean
    Private AlowPrnt As Boolean
    ''' <summary>
    ''' Holds the last query result. The grid is bound to its DefaultView, so the Debit and Credit
    ''' values written into grid cells after loading are stored in this table's rows.
    ''' </summary>
    Dim dtTable As DataTable
    ''' <summary>
    ''' Export reads position 6 of sAccess and e-mail reads position 7; position 5 is not read here.
    ''' </summary>
    Private AlowExport As Boolean
    Private AlowEmail As Boolean

#End Region

#Region "Process Command Key"
    ''' <summary>
    ''' Turns Enter into Tab for text boxes, combo boxes and date pickers, so Enter moves focus to
    ''' the next field; returning True keeps the original Enter from reaching the control.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' For a key message, WParam carries the virtual key code without modifier bits, so
        ' Shift+Enter and Ctrl+Enter also match Keys.Enter here.
        Dim keyPressed As Keys = CType(msg.WParam.ToInt32(), Keys)

        Select Case keyPressed
            Case Keys.Enter
                Dim sControlType As String

                ' Matching is on the exact runtime type name, so a control derived from TextBox
                ' under another class name falls through to default handling.
                sControlType = ActiveControl.GetType.Name.Trim.ToUpper

                Select Case sControlType
                    Case "TextBox".ToUpper
                        System.Windows.Forms.SendKeys.Send("{tab}")
                        Return True
                    Case "ComboBox".ToUpper
                        System.Windows.Forms.SendKeys.Send("{tab}")
                        Return True
                    Case "DateTimePicker".ToUpper
                        System.Windows.Forms.SendKeys.Send("{tab}")
                        Return True
                End Select
                ' Enter on any other control, such as the grid or a button, keeps its normal
                ' behaviour.
                Return MyBase.ProcessCmdKey(msg, keyData)
            Case Else
                Return MyBase.ProcessCmdKey(msg, keyData)

        End Select
    End Function
#End Region

    ''' <summary>
    ''' Prepares the form: caption, permissions, remembered date, branch list and salesperson list,
    ''' in that order.
    ''' </summary>
    Private Sub GLViewOuts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dtTemp As DataTable
        Dim iRow As Integer
        Dim mFileVersion As String = "", dll As String
        Dim obj As Object
        dll = Me.GetType.Assembly.GetName.Name
        dll = dll + ".dll"
        ' The version is read from the DLL in sComponentPath, not from the loaded assembly; if
        ' that file is absent the caption ends with an empty version.
        If IO.File.Exists(sComponentPath & "\" & dll) Then obj = FileVersionInfo.GetVersionInfo(sComponentPath & "\" & dll) : mFileVersion = obj.FileVersion.ToString
        Me.Text = sMenudesc & " @ " & sCompName & " (" & sUserId & ")" & " Ver. " & mFileVersion

        ' Mid is 1-based and returns "" past the end of the string, so a short sAccess leaves the
        ' later flags False. For example, "1101" turns on add, edit and print, and leaves delete,
        ' export and e-mail off.
        AlowAdd = Mid(sAccess, 1, 1) = "1"
        AlowEdt = Mid(sAccess, 2, 1) = "1"
        AlowDel = Mid(sAccess, 3, 1) = "1"
        AlowPrnt = Mid(sAccess, 4, 1) = "1"
        AlowExport = Mid(sAccess, 6, 1) = "1"
        AlowEmail = Mid(sAccess, 7, 1) = "1"

        cmdPrnt.Visible = AlowPrnt

        ' A missing, unreadable or unparsable calcdate.txt is ignored, and mcalcdate keeps
        ' whatever value it already had.
        On Error Resume Next
        If IO.File.Exists(sStartupPath & "\parameters\calcdate.txt") = True Then
            mcalcdate = CDate(System.IO.File.ReadAllText(sStartupPath & "\parameters\calcdate.txt"))
        End If
        On Error GoTo 0
        ' The file is written in sDtQuery format by the Show handler, so CDate here depends on
        ' that format parsing back under the current culture.
        calcdate.Value = mcalcdate

        Me.Tag = sMenudesc

        ' Items are added in dtbranches row order, so the item index equals the row index passed
        ' to SetItemCheckState; only the user's current branch starts checked.
        BranchList.Enabled = True
        BranchList.Items.Clear()
        dtTemp = dtbranches
        For iRow = 0 To dtTemp.Rows.Count - 1
            BranchList.Items.Add(dtTemp.Rows(iRow)!brancode & " - " & dtTemp.Rows(iRow)!brandesc)
            If dtTemp.Rows(iRow)!brancode = sBranCode Then
                BranchList.SetItemCheckState(iRow, CheckState.Checked)
            End If
        Next
        BindSalePersons()
    End Sub
    ''' <summary>
    ''' The list is loaded for sBranCode only, whatever branches are later checked. Clearing Text
    ''' leaves no salesperson filter until the user picks one.
    ''' </summary>
    Private Sub BindSalePersons()
        Dim dtSalePersons As DataTable = GetSalePersons(sBranCode)
        sperdesc.DisplayMember = "acctdesc"
        sperdesc.ValueMember = "acctcode"
        sperdesc.DataSource = dtSalePersons.DefaultView
        sperdesc.Text = ""
    End Sub
    ''' <summary>
    ''' HelpShow opens a lookup seeded with the current text, and its return value replaces the
    ''' text.
    ''' </summary>
    Private Sub h_acctcdfm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles h_acctcdfm.Click
        acctcdfm.Text = HelpShow("acctcode", Me.Name, acctcdfm.Text, "acctcode", sBranCode, "")
        acctcdfm.Focus()
    End Sub
    Private Sub h_acctcdto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles h_acctcdto.Click
        acctcdto.Text = HelpShow("acctcode", Me.Name, acctcdto.Text, "acctcode", sBranCode, "")
        acctcdto.Focus()
    End Sub
    ''' <summary>
    ''' F2 opens the same lookup as the help button beside the field.
    ''' </summary>
    Private Sub acctcdfm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles acctcdfm.KeyDown
        If e.KeyCode = Keys.F2 Then
            acctcdfm.Text = HelpShow("acctcode", Me.Name, acctcdfm.Text, "acctcode", sBranCode, "")
            acctcdfm.Focus()
        End If
    End Sub

    Private Sub acctcdto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles acctcdto.KeyDown
        If e.KeyCode = Keys.F2 Then
            acctcdto.Text = HelpShow("acctcode", Me.Name, acctcdto.Text, "acctcode", sBranCode, "")
            acctcdto.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Validates the inputs, builds and runs the balance query, then derives the Debit and Credit
    ''' columns and totals. Nothing is queried if a branch, date or range check fails.
    ''' </summary>
    Private Sub cmdShowReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShow.Click
        Dim lItem As Object
        Dim xHyphen() As String, xAllString() As String
        Dim xItemText As String
        Dim mdtTemp As DataTable
        Dim i As Integer
        Dim iRow As Integer

        ' Builds a comma-separated list from the text before the first hyphen of each checked
        ' item. For example, "01 - HEAD OFFICE" and "02 - CITY" give "01 ,02 ", with the trailing
        ' spaces kept. The codes go into the SQL IN list unquoted.
        sbranlist = ""
        For Each lItem In BranchList.CheckedItems
            If Len(Trim(sbranlist)) <> 0 Then sbranlist = sbranlist & ","
            xItemText = UCase(lItem.ToString)
            ReDim xHyphen(0)
            xHyphen(0) = "-"
            xAllString = xItemText.Split(xHyphen, StringSplitOptions.RemoveEmptyEntries)
            For Each xBranCode As String In xAllString
                sbranlist = sbranlist & xBranCode
                ' Only the first split piece, the branch code, is used; the description is
                ' discarded.
                Exit For
            Next
        Next
        If Not Len(Trim(sbranlist)) > 0 Then
            MsgBox("Invalid Branch Selection!")
            Exit Sub
        End If
        ' The date is saved before the day-limit check, so a date rejected below is still
        ' remembered for the next load. Write errors are ignored.
        mcalcdate = Me.calcdate.Value
        On Error Resume Next
        System.IO.File.WriteAllText(sStartupPath & "\parameters\calcdate.txt", Format((mcalcdate), sDtQuery))
        On Error GoTo 0
        ' A limit of 0 disables the check. i counts the day difference plus one. For example, with
        ' a limit of 30 and a date 40 days back, i is 41, so the picker is reset to 30 days before
        ' now and the user must press Show again.
        If Not sReportLimitDays = 0 Then
            i = DateDiff(DateInterval.Day, mcalcdate, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) : i = i + 1
            If i > sReportLimitDays Then
                mcalcdate = Now.AddDays((sReportLimitDays * -1))
                MsgBox("Please dont use date beyond { " & Format((mcalcdate), sDTDefaultFMT) & " } ")
                Me.calcdate.Value = mcalcdate
                Exit Sub
            End If
        End If

        ' Completes a half-filled account range. For example, From "A100" with To blank makes To
        ' "A100", and From blank with To "B200" makes From "B200". The check compares text, so
        ' "10" sorts before "9".
        misErrors = 0
        If misErrors <= 0 And (Len(Trim(acctcdfm.Text)) > 0 Or Len(Trim(acctcdto.Text)) > 0) Then
            ' To is filled before From, so by the next line To is non-empty whenever From was;
            ' both values are written back trimmed.
            acctcdto.Text = IIf(Len(Trim(acctcdfm.Text)) > 0 And Len(Trim(acctcdto.Text)) <= 0, Trim(acctcdfm.Text), Trim(acctcdto.Text))
            acctcdfm.Text = IIf(Len(Trim(acctcdfm.Text)) <= 0 And Len(Trim(acctcdto.Text)) > 0, Trim(acctcdto.Text), Trim(acctcdfm.Text))
            If misErrors <= 0 And Trim(acctcdto.Text) < Trim(acctcdfm.Text) Then misErrors += 1 : MsgBox("Code <To> must be greater or equal to Code <From>")
        End If

        If misErrors > 0 Then Exit Sub

        ' The outer query sums balances per account across the three inner sources. Debit and
        ' Credit start as zero decimal literals with 11 integer and 2 fraction digits, which the
        ' loop below fills in.
        mQuery = "select dt.AcctCode,dt.AcctDesc,sum(isnull(dt.closamnt,0)) as ClosAmnt,"
        mQuery += "00000000000.00 as Debit,00000000000.00 as Credit "
        mQuery += "from ("
        mQuery += "select a.brancode,a.acctcode,b.acctdesc,"
        ' Type 'D' adds the amount and any other type subtracts it; for example, D 500 plus C 200
        ' gives 300.
        mQuery += "sum(a.amount*case a.drcrtype when 'D' then 1 else -1 end) as closamnt "
        mQuery += "from (gltran" & sYearTag & " a "
        ' The accttype filter below drops rows with no matching account, so only accounts of the
        ' three listed types survive this left join.
        mQuery += "left join glaccts" & sYearTag & " b on b.brancode=a.brancode and b.acctcode=a.acctcode) "
        ' Rows count as active when iscancel is null or not above zero; the same rule holds in all
        ' three parts.
        mQuery += "where (a.iscancel is null or a.iscancel<=0) "
        mQuery += "and b.accttype in('CUSTOMERS','VENDORS','DEALERS') "
        mQuery += "and a.vochdate<='" & Format((mcalcdate), sDtQuery) & "' "
        If Not Len(Trim(acctcdfm.Text)) = 0 And Not Len(Trim(acctcdto.Text)) = 0 Then
            ' Apostrophes are doubled to keep the SQL literal intact, and BETWEEN includes both
            ' ends of the range.
            mQuery += "and a.acctcode between '" & Replace(acctcdfm.Text, "'", "''") & "' and '" & Replace(acctcdto.Text, "'", "''") & "' "
        End If
        If Len(Trim(sbranlist)) > 0 Then mQuery = mQuery & "and a.brancode in(" & sbranlist & ") "
        ' The salesperson filter applies only while a name shows in sperdesc. The code
        ' compared is sperdesc.SelectedValue, not the displayed name.
        If Len(Trim(sperdesc.Text)) > 0 Then mQuery += "and b.spercode='" & Replace(Trim(sperdesc.SelectedValue), "'", "''") & "' "
        ' The second part adds the debit side of gltranlink as positive amounts, and the third
        ' adds its credit side as negative amounts.
        mQuery += "group by a.brancode,a.acctcode,b.acctdesc "
        mQuery += "union all "
        mQuery += "select a.brancode,a.dracctcode,b.acctdesc,"
        mQuery += "sum(isnull(a.dramount,0)) as closamnt "
        mQuery += "from (gltranlink" & sYearTag & " a "
        mQuery += "left join glaccts" & sYearTag & " b on b.brancode=a.brancode and b.acctcode=a.dracctcode) "
        mQuery += "where (a.iscancel is null or a.iscancel<=0) "
        mQuery += "and b.accttype in('CUSTOMERS','VENDORS','DEALERS') "
        mQuery += "and a.vochdate<='" & Format((mcalcdate), sDtQuery) & "' "
        If Not Len(Trim(acctcdfm.Text)) = 0 And Not Len(Trim(acctcdto.Text)) = 0 Then
            mQuery += "and a.dracctcode between '" & Replace(acctcdfm.Text, "'", "''") & "' and '" & Replace(acctcdto.Text, "'", "''") & "' "
        End If
        If Len(Trim(sbranlist)) > 0 Then mQuery = mQuery & "and a.brancode in(" & sbranlist & ") "
        If Len(Trim(sperdesc.Text)) > 0 Then mQuery += "and b.spercode='" & Replace(Trim(sperdesc.SelectedValue), "'", "''") & "' "
        mQuery += "group by a.brancode,a.dracctcode,b.acctdesc "
        mQuery += "union all "
        mQuery += "select a.brancode,a.cracctcode,b.acctdesc,"
        mQuery += "sum(isnull(a.cramount,0)*-1) as closamnt "
        mQuery += "from (gltranlink" & sYearTag & " a "
        mQuery += "left join glaccts" & sYearTag & " b on b.brancode=a.brancode and b.acctcode=a.cracctcode) "
        mQuery += "where (a.iscancel is null or a.iscancel<=0) "
        mQuery += "and b.accttype in('CUSTOMERS','VENDORS','DEALERS') "
        mQuery += "and a.vochdate<='" & Format((mcalcdate), sDtQuery) & "' "
        If Not Len(Trim(acctcdfm.Text)) = 0 And Not Len(Trim(acctcdto.Text)) = 0 Then
            mQuery += "and a.cracctcode between '" & Replace(acctcdfm.Text, "'", "''") & "' and '" & Replace(acctcdto.Text, "'", "''") & "' "
        End If
        If Len(Trim(sbranlist)) > 0 Then mQuery = mQuery & "and a.brancode in(" & sbranlist & ") "
        If Len(Trim(sperdesc.Text)) > 0 Then mQuery += "and b.spercode='" & Replace(Trim(sperdesc.SelectedValue), "'", "''") & "' "
        mQuery += "group by a.brancode,a.cracctcode,b.acctdesc "
        mQuery += ") dt "
        ' Grouping drops the branch, so an account's balances in several branches merge into one
        ' row. HAVING removes nets of zero; for example, +1000 in branch 01 and -1000 in 02 gives
        ' no row. "order by 1" sorts by account code.
        mQuery += "group by dt.acctcode,dt.acctdesc "
        mQuery += "having sum(isnull(dt.closamnt,0))<>0 "
        mQuery += "order by 1 "
        ' The query selects no rowid column, yet the grid setup below formats one, so the returned
        ' table is expected to carry it.
        dtTable = getdataseq(dsnCompType, dsnCompStr, mQuery)

        DataGridView1.DataSource = dtTable.DefaultView
        With DataGridView1
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeColumns = True
            .ColumnHeadersVisible = True
            .DefaultCellStyle.WrapMode = DataGridViewTriState.True
            .SelectionMode = DataGridViewSelectionMode.CellSelect
        End With
        With DataGridView1
            .Columns("rowid").Width = 75
            .Columns("rowid").HeaderText = "S.No."
            .Columns("AcctCode").Width = 100
            .Columns("AcctDesc").Width = 300
            .Columns("ClosAmnt").Width = 100
            .Columns("ClosAmnt").Visible = False
            .Columns("Debit").Width = 100
            .Columns("Debit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Credit").Width = 100
            .Columns("Credit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End With
        ' A net of zero or more goes to Debit and a negative net goes to Credit as its absolute
        ' value. For example, -250.5 gives Credit 250.5 and adds 250.5 to tcredit. The totals are
        ' kept as text and re-read with Val on each row.
        tdebit.Text = 0
        tcredit.Text = 0
        If DataGridView1.Rows.Count > 0 Then
            For iRow = 0 To DataGridView1.Rows.Count - 1
                If Val(DataGridView1.Rows(iRow).Cells("closamnt").Value) >= 0 Then
                    DataGridView1.Rows(iRow).Cells("debit").Value = Math.Abs(Val(DataGridView1.Rows(iRow).Cells("closamnt").Value))
                    DataGridView1.Rows(iRow).Cells("credit").Value = 0
                    tdebit.Text = Val(tdebit.Text) + Math.Abs(Val(DataGridView1.Rows(iRow).Cells("closamnt").Value))
                Else
                    DataGridView1.Rows(iRow).Cells("debit").Value = 0
                    DataGridView1.Rows(iRow).Cells("credit").Value = Math.Abs(Val(DataGridView1.Rows(iRow).Cells("closamnt").Value))
                    tcredit.Text = Val(tcredit.Text) + Math.Abs(Val(DataGridView1.Rows(iRow).Cells("closamnt").Value))
                End If
            Next
        End If
        DataGridView1.Update()
        DataGridView1.Refresh()
    End Sub
    ''' <summary>
    ''' Preview and print both open the same HTML view of the grid.
    ''' </summary>
    Private Sub cmdPrvw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RefrPrnt(1)
    End Sub
    Private Sub cmdPrnt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrnt.Click
        RefrPrnt(2)
    End Sub
    Private Sub cmdXLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If DataGridView1.Rows.Count > 0 Then
        Else
            MsgBox("No Data Exist to Export!")
        End If
    End Sub
    Private Sub cmdPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RefrPrnt(4)
    End Sub
    Private Sub cmdeMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RefrPrnt(5)
    End Sub
    ''' <summary>
    ''' Codes 1 and 2 render the grid to HTML and show it in a modal ShowHTMLRpt window; a grid with
    ''' no rows only shows a message.
    ''' </summary>
    Private Sub RefrPrnt(ByVal destout As Integer)
        misErrors = 0
        If misErrors > 0 Then Exit Sub
        If DataGridView1.Rows.Count <= 0 Then
            Me.Cursor = Cursors.Default
            MsgBox("Data not exist for selected criteria")
        Else
            If destout = 1 Or destout = 2 Then
                Me.Cursor = Cursors.Default

                Dim strHTML As String = ConvertToHtmlFile()

                Me.Cursor = Cursors.Default
                Dim fDialog As ShowHTMLRpt = New ShowHTMLRpt
                With fDialog
                    .WebBrowser1.DocumentText = strHTML
                    .ShowDialog()
                End With

            End If
        End If
    End Sub
    Private Sub GLViewOuts_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExt.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The file gets the same HTML as the printed report, saved under an .xls name.
    ''' </summary>
    Private Sub ExportToExcelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToExcelToolStripMenuItem.Click
        If DataGridView1.Rows.Count > 0 Then
            ' Excel opens the report's HTML table as a sheet.
            Dim dlgSave As New SaveFileDialog
            dlgSave.Filter = "Excel Files (*.xls)|*.xls"
            If dlgSave.ShowDialog() = DialogResult.OK Then System.IO.File.WriteAllText(dlgSave.FileName, ConvertToHtmlFile())
        Else
            MsgBox("No Data Exist to Export!")
        End If
    End Sub
    Private Sub ExitToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem2.Click
        Me.Close()
    End Sub
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    ''' <summary>
    ''' Passes the clicked row's account code through the shared values sLinkDoc, sFormname and
    ''' sMenudesc, then calls ShowSource with the logged-in branch.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Dim iBranchCode As Integer = 0
        ' A header double-click (RowIndex -1) raises an error that is skipped. sAcctCode stays
        ' empty and nothing opens.
        Dim sAcctCode As String = ""
        On Error Resume Next
        With DataGridView1
            iBranchCode = .Rows(e.RowIndex).Cells("brancode").Value
            sAcctCode = .Rows(e.RowIndex).Cells("acctcode").Value
        End With
        On Error GoTo 0
        If Len(Trim(sAcctCode)) > 0 Then
            sLinkDoc = sAcctCode
            sFormname = "GLVIEWLDGR"
            sMenudesc = "General Ledger"

            ShowSource(sFormname, sLinkDoc, CDec(sBranCode))
        End If
    End Sub
    ''' <summary>
    ''' ClearSelected removes only the highlight; then every branch is checked.
    ''' </summary>
    Private Sub BranAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BranAll.Click
        Dim i As Integer
        BranchList.ClearSelected()
        For i = 0 To BranchList.Items.Count - 1
            BranchList.SetItemCheckState(i, CheckState.Checked)
        Next
    End Sub
    ''' <summary>
    ''' Val reads the leading number of an item such as "01 - HEAD OFFICE" as 1 and compares it with
    ''' sBranCode. The matching branch is checked and all others are unchecked, and a non-numeric
    ''' code reads as 0.
    ''' </summary>
    Private Sub BranDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BranDefault.Click
        Dim i As Integer
        BranchList.ClearSelected()
        For i = 0 To BranchList.Items.Count - 1
            BranchList.SelectedItem = i
            If Val(UCase(BranchList.Items(i).ToString)) = sBranCode Then
                BranchList.SetItemCheckState(i, CheckState.Checked)
            Else
                BranchList.SetItemCheckState(i, CheckState.Unchecked)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes the grid as an HTML table, skipping hidden columns such as ClosAmnt. Right-aligned
    ''' columns (Debit, Credit) are written raw, other values are HTML-encoded, and null or blank
    ''' cells become &amp;nbsp.
    ''' </summary>
    Private Function ConvertToHtmlFile() As String
        Dim sbhtml As New StringBuilder

        sbhtml.Append("<html xmlns='http://www.w3.org/1999/xhtml'>")
        sbhtml.Append("<head>")
        sbhtml.Append("<title>")
        sbhtml.Append("</title>")
        sbhtml.Append("<style>")
        sbhtml.Append("p.ex1 {")
        sbhtml.Append("padding-bottom: 25px;")
        sbhtml.Append("}")
        sbhtml.Append("</style>")
        sbhtml.Append("</head>")
        sbhtml.Append("<body>")
        ' The company name and menu text are inserted without encoding.
        sbhtml.Append("<center><h1>" & scompnameprint & "</center></h1>")
        sbhtml.Append("<center><h3>" & sMenudesc & "</center></h3>")
        ' The as-on date comes from the picker, which can differ from the date used in the last
        ' Show.
        sbhtml.Append("<center><h3>As On dated : " & Format(Me.calcdate.Value, sDTDefaultFMT) & "</center></h3>")

        sbhtml.Append("<p class='ex1'>")
        sbhtml.Append("<table width='100%' align='center' border='1px' cellpadding='5' cellspacing='0' ")
        sbhtml.Append("style='border: solid 1px blue; font-size: x-small;'>")
        sbhtml.Append("<tr align='center' valign='top'>")

        Dim iCols As Integer, iRows As Integer
        For iCols = 0 To DataGridView1.Columns.Count - 1
            If DataGridView1.Columns(iCols).Visible = True Then
                sbhtml.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
                sbhtml.Append(DataGridView1.Columns(iCols).HeaderText)
                sbhtml.Append("</td>")
            End If
        Next
        sbhtml.Append("</tr>")

        For iRows = 0 To DataGridView1.Rows.Count - 1
            sbhtml.Append("<tr align='left' valign='top'>")
            For iCols = 0 To DataGridView1.Columns.Count - 1
                If DataGridView1.Columns(iCols).Visible = True Then
                    If DataGridView1.Columns(iCols).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight Then
                        sbhtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
                        ' Null or blank cells get &nbsp so the bordered cell still renders.
                        If IsDBNull(DataGridView1.Rows(iRows).Cells(iCols).Value) Then
                            sbhtml.Append("&nbsp")
                        Else
                            If Len(Trim(DataGridView1.Rows(iRows).Cells(iCols).Value)) <= 0 Then
                                sbhtml.Append("&nbsp")
                            Else
                                sbhtml.Append(DataGridView1.Rows(iRows).Cells(iCols).Value)
                            End If
                        End If
                        sbhtml.Append("</td>")
                    Else
                        sbhtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
                        If IsDBNull(DataGridView1.Rows(iRows).Cells(iCols).Value) Then
                            sbhtml.Append("&nbsp")
                        Else
                            If Len(Trim(DataGridView1.Rows(iRows).Cells(iCols).Value)) <= 0 Then
                                sbhtml.Append("&nbsp")
                            Else
                                sbhtml.Append(System.Net.WebUtility.HtmlEncode(DataGridView1.Rows(iRows).Cells(iCols).Value))
                            End If
                        End If
                        sbhtml.Append("</td>")
                    End If
                End If
            Next
            sbhtml.Append("</tr>")
        Next
        ' The total row has five fixed cells: blank, "Total :", blank, debit total and credit
        ' total. These line up under Debit and Credit when the visible columns are rowid,
        ' AcctCode, AcctDesc, Debit and Credit.
        sbhtml.Append("<tr align='center' valign='top'>")

        sbhtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        sbhtml.Append("</td>")

        sbhtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        sbhtml.Append("Total : ")
        sbhtml.Append("</td>")
        sbhtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        sbhtml.Append("</td>")
        sbhtml.Append("<td align='center' valign='top' style='border: solid 1px black;'>")
        sbhtml.Append(tdebit.Text)
        sbhtml.Append("</td>")
        sbhtml.Append("<td align='right' valign='top' style='border: solid 1px black;'>")
        sbhtml.Append(tcredit.Text)
        sbhtml.Append("</td>")
        sbhtml.Append("</tr>")

        sbhtml.Append("</table>")
        sbhtml.Append("</p>")
        sbhtml.Append("</body>")
        sbhtml.Append("</html>")

        Return sbhtml.ToString()
    End Function
End Class
