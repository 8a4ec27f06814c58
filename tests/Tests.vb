' The tests: each use of the Outstanding screen run through GLViewOuts as the example host opens
' it, under Mono and Xvfb, against the SQL Server stand-in and MariaDB. The last line printed reads
' "N passed, N failed".
Imports System.Reflection

Public Module Tests
    Private iPassed As Integer, iFailed As Integer

    <STAThread()>
    Public Sub Main()
        LoadFixture()
        Run("open", AddressOf TestOpen)
        Run("show", AddressOf TestShow)
        Run("show filters", AddressOf TestShowFilters)
        Run("show checks", AddressOf TestShowChecks)
        Run("print", AddressOf TestPrint)
        Run("export", AddressOf TestExport)
        Run("account lookup", AddressOf TestLookup)
        Run("ledger drill-down", AddressOf TestDrillDown)
        Run("branch buttons", AddressOf TestBranchButtons)
        Run("close", AddressOf TestClose)
        Console.WriteLine(iPassed & " passed, " & iFailed & " failed")
        Environment.Exit(If(iFailed = 0, 0, 1))
    End Sub

    Private Sub Run(ByVal sName As String, ByVal actTest As Action)
        GLViewOutsExample.Program.OpenSession()
        IO.File.Delete(CalcDateFile())
        Try
            actTest()
            iPassed += 1
            Console.WriteLine("PASS " & sName)
        Catch ex As Exception
            iFailed += 1
            Console.WriteLine("FAIL " & sName & ": " & ex.GetBaseException().ToString)
        End Try
        For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).ToList()
            frmOpen.Close()
        Next
    End Sub

    ' Two branches; customers C001 (branches 1 and 12) and C002, vendor V001, an expense account
    ' and salespersons. A cancelled row, a row after today and the expense row count nowhere.
    Private Sub LoadFixture()
        Exec("delete from branches; delete from glaccts; delete from gltran; delete from gltranlink;" &
             "insert into branches values (1,'Main'),(12,'North');" &
             "insert into glaccts values (1,'C001','Alpha Stores','CUSTOMERS','S01'),(12,'C001','Alpha Stores','CUSTOMERS','S01')," &
             "(1,'C002','Gamma Traders <Retail>','CUSTOMERS','S02'),(1,'V001','Beta Supplies','VENDORS',null),(1,'E001','Rent','EXPENSES',null)," &
             "(1,'S01','Sam Sales','SALESPERSONS',null),(1,'S02','Sue Sales','SALESPERSONS',null),(12,'S03','Tom North','SALESPERSONS',null);" &
             "insert into gltran values (1,'C001'," & Day(-14) & ",1000.50,'D',0),(12,'C001'," & Day(-13) & ",200,'D',null)," &
             "(1,'C001'," & Day(-12) & ",99,'D',1),(1,'C001'," & Day(20) & ",500,'D',0),(1,'C002'," & Day(-10) & ",300,'C',0)," &
             "(1,'V001'," & Day(-10) & ",400,'C',0),(1,'E001'," & Day(-10) & ",70,'D',0);" &
             "insert into gltranlink values (1,'C001','V001',50,50," & Day(-5) & ",0);")
    End Sub

    Private Sub TestOpen()
        Dim frmOuts As GLViewOuts
        IO.File.WriteAllText(CalcDateFile(), "2026-11-30")
        sAccess = "1110011"
        frmOuts = OpenOuts()
        Expect("title", frmOuts.Text, "Outstanding @ Demo Trading Co. (admin) Ver. 1.0.0.0")
        Expect("print offered", Item(frmOuts, "cmdPrnt").Available, False)
        Expect("as on", CType(Ctl(frmOuts, "calcdate"), DateTimePicker).Value.Date, #11/30/2026#)
        Expect("branches checked", Checked(frmOuts), "1 - Main")
        Dim cboSper As ComboBox = Ctl(frmOuts, "sperdesc")
        Expect("salespersons", String.Join(",", cboSper.Items.Cast(Of Object).Select(Function(o) cboSper.GetItemText(o))), "Sam Sales,Sue Sales")
    End Sub

    Private Sub TestShow()
        Dim frmOuts As GLViewOuts = OpenOuts()
        CType(Ctl(frmOuts, "BranchList"), CheckedListBox).SetItemChecked(1, True)
        Item(frmOuts, "cmdShow").PerformClick()
        Expect("rows", Rows(frmOuts), "1|C001|Alpha Stores|1250.5|0;2|C002|Gamma Traders <Retail>|0|300;3|V001|Beta Supplies|0|450")
        Expect("debit total", Ctl(frmOuts, "tdebit").Text, "1250.5")
        Expect("credit total", Ctl(frmOuts, "tcredit").Text, "750")
        Expect("date saved", IO.File.ReadAllText(CalcDateFile()), Format(Today, "yyyy-MM-dd"))
    End Sub

    Private Sub TestShowFilters()
        Dim frmOuts As GLViewOuts = OpenOuts()
        Dim cboSper As ComboBox = Ctl(frmOuts, "sperdesc")
        Ctl(frmOuts, "acctcdfm").Text = "C001"
        Item(frmOuts, "cmdShow").PerformClick()
        Expect("one code fills To", Ctl(frmOuts, "acctcdto").Text, "C001")
        Expect("account range", Rows(frmOuts), "1|C001|Alpha Stores|1050.5|0")
        Ctl(frmOuts, "acctcdfm").Text = ""
        Ctl(frmOuts, "acctcdto").Text = ""
        cboSper.SelectedIndex = 1
        cboSper.Select(0, 0)
        Item(frmOuts, "cmdShow").PerformClick()
        Expect("salesperson", Rows(frmOuts), "1|C002|Gamma Traders <Retail>|0|300")
    End Sub

    Private Sub TestShowChecks()
        Dim frmOuts As GLViewOuts = OpenOuts()
        Dim lstBranch As CheckedListBox = Ctl(frmOuts, "BranchList")
        Dim dtpAsOn As DateTimePicker = Ctl(frmOuts, "calcdate")
        lstBranch.SetItemChecked(0, False)
        Expect("no branch", MessageOf(Sub() Item(frmOuts, "cmdShow").PerformClick()), "Invalid Branch Selection!")
        lstBranch.SetItemChecked(0, True)
        sReportLimitDays = 30
        dtpAsOn.Value = Today.AddDays(-30)
        Expect("date limit", MessageOf(Sub() Item(frmOuts, "cmdShow").PerformClick()), "Please dont use date beyond { " & Format(Today.AddDays(-30), "dd/MMM/yyyy") & " } ")
        dtpAsOn.Value = Today.AddDays(-29)
        Ctl(frmOuts, "acctcdfm").Text = "V001"
        Ctl(frmOuts, "acctcdto").Text = "C001"
        Expect("To before From", MessageOf(Sub() Item(frmOuts, "cmdShow").PerformClick()), "Code <To> must be greater or equal to Code <From>")
        Expect("rows after refusals", CType(Ctl(frmOuts, "DataGridView1"), DataGridView).Rows.Count, 0)
    End Sub

    Private Sub TestPrint()
        Dim frmOuts As GLViewOuts = OpenOuts()
        Expect("empty", MessageOf(Sub() Item(frmOuts, "cmdPrnt").PerformClick()), "Data not exist for selected criteria")
        Item(frmOuts, "cmdShow").PerformClick()
        Expect("dialog", WithDialog("ShowHTMLRpt", Sub() Item(frmOuts, "cmdPrnt").PerformClick(), Sub(frmReport) frmReport.Close()), True)
        ' Mono's WebBrowser keeps no text, so the HTML is read from the form that hands it on.
        ExpectReport(GetType(GLViewOuts).GetMethod("ConvertToHtmlFile", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmOuts, Nothing))
    End Sub

    Private Sub TestExport()
        Dim frmOuts As GLViewOuts = OpenOuts()
        Dim sFile As String = IO.Path.Combine(sStartupPath, "outstanding.xls")
        Expect("empty", MessageOf(Sub() Item(frmOuts, "ExportToExcelToolStripMenuItem").PerformClick()), "No Data Exist to Export!")
        Item(frmOuts, "cmdShow").PerformClick()
        IO.File.Delete(sFile)
        WithDialog("DialogForm", Sub() Item(frmOuts, "ExportToExcelToolStripMenuItem").PerformClick(),
                   Sub(frmSave)
                       frmSave.Controls.OfType(Of ComboBox).First(Function(c) c.Focused).Text = sFile
                       frmSave.Controls.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
                   End Sub)
        ExpectReport(IO.File.ReadAllText(sFile))
    End Sub

    Private Sub TestLookup()
        Dim frmOuts As GLViewOuts = OpenOuts()
        Dim sListed As String = "", sPreselected As String = ""
        Ctl(frmOuts, "acctcdfm").Text = "C002"
        WithDialog("HelpList", Sub() CType(Ctl(frmOuts, "h_acctcdfm"), Button).PerformClick(),
                   Sub(frmHelp)
                       Dim dgvHelp As DataGridView = Ctl(frmHelp, "dgvHelp")
                       sListed = String.Join(",", dgvHelp.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("acctcode").Value))
                       sPreselected = dgvHelp.CurrentRow.Cells("acctcode").Value
                       dgvHelp.CurrentCell = dgvHelp.Rows(dgvHelp.Rows.Count - 1).Cells(0)
                       PressKey(dgvHelp, Keys.Enter)
                   End Sub)
        Expect("listed", sListed, "C001,C002,E001,S01,S02,V001")
        Expect("preselected", sPreselected, "C002")
        Expect("chosen", Ctl(frmOuts, "acctcdfm").Text, "V001")
        Ctl(frmOuts, "acctcdto").Text = "X"
        Expect("F2 opens", WithDialog("HelpList", Sub() PressKey(Ctl(frmOuts, "acctcdto"), Keys.F2), Sub(frmHelp) PressKey(Ctl(frmHelp, "dgvHelp"), Keys.Escape)), True)
        Expect("Esc keeps", Ctl(frmOuts, "acctcdto").Text, "X")
    End Sub

    Private Sub TestDrillDown()
        Dim frmOuts As GLViewOuts = OpenOuts()
        Dim dgvOuts As DataGridView = Ctl(frmOuts, "DataGridView1")
        Dim frmLedger As Form
        Item(frmOuts, "cmdShow").PerformClick()
        DoubleClickCell(dgvOuts, 0)
        frmLedger = Application.OpenForms.Cast(Of Form).First(Function(f) f.GetType.Name = "GLVIEWLDGR")
        Expect("ledger title", frmLedger.Text, "General Ledger")
        Expect("ledger for", frmLedger.Controls(0).Text, "Account: C001    Branch: 1")
        frmLedger.Close()
        DoubleClickCell(dgvOuts, -1)
        Expect("header opens", Application.OpenForms.Cast(Of Form).Any(Function(f) f.GetType.Name = "GLVIEWLDGR"), False)
    End Sub

    Private Sub TestBranchButtons()
        Dim frmOuts As GLViewOuts
        sBranCode = "12"
        frmOuts = OpenOuts()
        Expect("session branch", Checked(frmOuts), "12 - North")
        CType(Ctl(frmOuts, "BranAll"), Button).PerformClick()
        Expect("Select ALL", Checked(frmOuts), "1 - Main,12 - North")
        CType(Ctl(frmOuts, "BranDefault"), Button).PerformClick()
        Expect("Select Default", Checked(frmOuts), "12 - North")
    End Sub

    Private Sub TestClose()
        Dim frmOuts As GLViewOuts
        For Each sItem As String In {"cmdExt", "ExitToolStripMenuItem2", "ExitToolStripMenuItem"}
            frmOuts = OpenOuts()
            Item(frmOuts, sItem).PerformClick()
            Expect(sItem & " closes", frmOuts.IsDisposed, True)
        Next
    End Sub

    Private Sub ExpectReport(ByVal sHtml As String)
        For Each sCell As String In {">DEMO TRADING CO.<", ">C001<", ">Alpha Stores<", ">1050.5<", ">Beta Supplies<", ">Gamma Traders &lt;Retail&gt;<", ">450<", "Total : ", ">750<"}
            If Not sHtml.Contains(sCell) Then Throw New Exception("report lacks " & sCell)
        Next
    End Sub

    Private Sub Expect(ByVal sWhat As String, ByVal vGot As Object, ByVal vWant As Object)
        If Not Object.Equals(vGot, vWant) Then Throw New Exception(sWhat & ": expected <" & vWant & ">, got <" & vGot & ">")
    End Sub

    Private Function CalcDateFile() As String
        Return IO.Path.Combine(sStartupPath, "parameters", "calcdate.txt")
    End Function

    Private Function Day(ByVal iDays As Integer) As String
        Return "'" & Format(Today.AddDays(iDays), "yyyy-MM-dd") & "'"
    End Function

    Private Sub Exec(ByVal sSql As String)
        Using conData As New SqlConnection(ConfigurationManager.AppSettings("dsnCompStr"))
            conData.Open()
            Call New SqlCommand(sSql, conData).ExecuteNonQuery()
        End Using
    End Sub

    Private Function OpenOuts() As GLViewOuts
        Dim frmOuts As New GLViewOuts
        frmOuts.Show()
        Application.DoEvents()
        Return frmOuts
    End Function

    Private Function Ctl(ByVal frmOwner As Form, ByVal sName As String) As Control
        Return frmOwner.Controls.Find(sName, True)(0)
    End Function

    Private Function Item(ByVal frmOuts As Form, ByVal sName As String) As ToolStripItem
        Dim lstItems As List(Of ToolStripItem) = CType(Ctl(frmOuts, "ToolStrip"), ToolStrip).Items.Cast(Of ToolStripItem).Concat(CType(Ctl(frmOuts, "MenuStrip"), MenuStrip).Items.Cast(Of ToolStripItem)).ToList()
        lstItems.AddRange(lstItems.OfType(Of ToolStripMenuItem).SelectMany(Function(m) m.DropDownItems.Cast(Of ToolStripItem)).ToList())
        Return lstItems.First(Function(i) i.Name = sName)
    End Function

    Private Function Checked(ByVal frmOuts As Form) As String
        Return String.Join(",", CType(Ctl(frmOuts, "BranchList"), CheckedListBox).CheckedItems.Cast(Of Object))
    End Function

    ' Each grid row as S.No.|AcctCode|AcctDesc|Debit|Credit, rows joined by ";".
    Private Function Rows(ByVal frmOuts As Form) As String
        Return String.Join(";", CType(Ctl(frmOuts, "DataGridView1"), DataGridView).Rows.Cast(Of DataGridViewRow).Select(
            Function(r) String.Join("|", {"rowid", "AcctCode", "AcctDesc", "Debit", "Credit"}.Select(Function(c) Convert.ToString(r.Cells(c).Value, Globalization.CultureInfo.InvariantCulture)))))
    End Function

    ' Runs actDo; a form of the type named sDialog that opens meanwhile is handed to actDialog,
    ' which closes it. Returns whether one opened.
    Private Function WithDialog(ByVal sDialog As String, ByVal actDo As Action, ByVal actDialog As Action(Of Form)) As Boolean
        Dim bSeen As Boolean = False
        Dim tmrWait As New Timer
        tmrWait.Interval = 50
        AddHandler tmrWait.Tick, Sub()
                                     Dim frmDialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.Name = sDialog AndAlso f.Visible)
                                     If frmDialog IsNot Nothing And Not bSeen Then
                                         bSeen = True
                                         actDialog(frmDialog)
                                     End If
                                 End Sub
        tmrWait.Start()
        actDo()
        tmrWait.Dispose()
        Return bSeen
    End Function

    ' The text of the message box that actDo shows, which is then closed; "" when none shows.
    Private Function MessageOf(ByVal actDo As Action) As String
        Dim sText As String = ""
        WithDialog("MessageBoxForm", actDo, Sub(frmBox)
                                                sText = frmBox.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frmBox)
                                                frmBox.Close()
                                            End Sub)
        Return sText
    End Function

    ' A key press as Windows Forms handles it: the command keys first, then the control's KeyDown.
    Private Sub PressKey(ByVal ctlTarget As Control, ByVal keyPress As Keys)
        Dim msgKey As Message = Message.Create(ctlTarget.Handle, &H100, New IntPtr(keyPress), IntPtr.Zero)
        If Not ctlTarget.PreProcessMessage(msgKey) Then
            GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctlTarget, New Object() {New KeyEventArgs(keyPress)})
        End If
    End Sub

    ' A double-click on column 1 of row iRow, raised as the grid raises it. Mono's grid raises none
    ' for the header (-1), where Windows does: that one goes to the form's handler itself.
    Private Sub DoubleClickCell(ByVal dgvOuts As DataGridView, ByVal iRow As Integer)
        If iRow >= 0 Then
            GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dgvOuts, New Object() {New DataGridViewCellEventArgs(1, iRow)})
        Else
            GetType(GLViewOuts).GetMethod("DataGridView1_CellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dgvOuts.FindForm(), New Object() {dgvOuts, New DataGridViewCellEventArgs(1, iRow)})
        End If
    End Sub
End Module
