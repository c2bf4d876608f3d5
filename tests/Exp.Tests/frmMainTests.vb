''' <summary>
''' One test a job of frmMain, through the form as the program runs it: the real form shown, its
''' buttons and keys driving its own handlers, CData on the databases beside the program, filled
''' here with rows of the tests' own.
''' </summary>
Public Class frmMainTests
    Implements IDisposable

    ''' <summary>
    ''' Cards is the database whose CARDSIN table AddLine fills. Temp holds the saved code (EntialD)
    ''' and the saved carton order (tempT) that the form reads when it starts. Both paths point into
    ''' the fresh copies the constructor makes.
    ''' </summary>
    Private ReadOnly Cards As String = Application.StartupPath & "/data/mainvalue.ngm"
    Private ReadOnly Temp As String = Application.StartupPath & "/reports/tempdb.ngm"
    ''' <summary>
    ''' Holds every form and timer a test creates, so that Dispose can close them before their
    ''' folders are deleted.
    ''' </summary>
    Private ReadOnly Opened As New List(Of IDisposable)

    ' The program reads its files beside the running program, which under the test runner is the
    ' test host's folder: each test starts from fresh copies of the files that the build ships.
    Public Sub New()
        ' Overwriting with True replaces any file an earlier test changed, so each test sees the
        ' shipped rows plus only what it adds itself.
        For Each Folder In {"data", "reports"}
            Directory.CreateDirectory(Path.Combine(Application.StartupPath, Folder))
            For Each Shipped In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Folder))
                File.Copy(Shipped, Path.Combine(Application.StartupPath, Folder, Path.GetFileName(Shipped)), True)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Items are disposed before the folders are deleted, so no form or timer is still running when
    ''' its files go.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Item In Opened
            Item.Dispose()
        Next
        For Each Folder In {"data", "reports"}
            Directory.Delete(Path.Combine(Application.StartupPath, Folder), True)
        Next
    End Sub

    ' Runs SQL whose values are the parameters @p0, @p1, ...
    Private Shared Sub Run(ByVal File As String, ByVal SQL As String, ByVal ParamArray Values() As Object)
        Using Conn As New SqliteConnection("Data Source=" & File)
            Conn.Open()
            Using Cmd As New SqliteCommand(SQL, Conn)
                ' Parameter names come from position: Values(0) binds to @p0, Values(1) to @p1. A
                ' value such as F'1 therefore goes in without any quoting.
                For i = 0 To Values.Length - 1
                    Cmd.Parameters.AddWithValue("@p" & i, Values(i))
                Next
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Sub AddLine(ByVal Invoice As String, ByVal Bag As Integer, ByVal SIM As String, ByVal Tel As String)
        ' Writes one CARDSIN row: the invoice into enum, the carton into Bag, and the SIM and
        ' telephone numbers into SIMNUM and TELNUM.
        Run(Cards, "insert into CARDSIN (enum, Bag, SIMNUM, TELNUM) values (@p0, @p1, @p2, @p3)", Invoice, Bag, SIM, Tel)
    End Sub

    Private Function Start() As frmMain
        Dim Form As New frmMain
        Opened.Add(Form)
        ' Showing the form raises its Load event, so the form's start-up reads run before the test
        ' inspects anything.
        Form.Show()
        Return Form
    End Function

    ' Raises a protected event method, as a key or the mouse would.
    Private Shared Sub Raise(ByVal Target As Control, ByVal Method As String, ByVal Args As EventArgs)
        ' The On... methods are protected members of Control and can only be reached by
        ' reflection. Invoking one reaches the form's own handlers, as real input would, for
        ' controls that have no PerformClick.
        GetType(Control).GetMethod(Method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, {Args})
    End Sub

    Private Shared Sub Enter(ByVal Target As Control)
        ' A carriage return is the character that KeyPress carries for the Enter key.
        Raise(Target, "OnKeyPress", New KeyPressEventArgs(ControlChars.Cr))
    End Sub

    Private Shared Function Items(ByVal Owner As Object) As String
        ' Owner is late bound so that both ComboBox and ListBox work. Joining with commas lets one
        ' assert check the content and order together; an empty list gives "".
        Return String.Join(",", Enumerable.Cast(Of Object)(Owner.Items))
    End Function

    Private Shared Sub AddByNumber(ByVal Form As frmMain, ByVal ParamArray Numbers() As String)
        For Each Number In Numbers
            Form.txtBoxNum.Text = Number
            Form.btnAdd1.PerformClick()
        Next
    End Sub

    Private Shared Function Field(ByVal Owner As Object, ByVal Name As String) As Object
        Dim T As Type = Owner.GetType
        ' GetField with NonPublic does not return private fields declared in a base class, so the
        ' loop climbs base types until one declares Name. If none does, T becomes Nothing and the
        ' next call throws.
        Do While T.GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance) Is Nothing
            T = T.BaseType
        Loop
        Return T.GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Owner)
    End Function

    ' Answers an export's modal windows from a timer: types the next of SaveTo into each save dialog,
    ' where "" cancels it, and closes each message box. Returns what was shown, in order.
    Private Function Answer(ByVal Form As frmMain, ByVal ParamArray SaveTo() As String) As List(Of String)
        Dim Shown As New List(Of String)
        Dim Dialogs = 0
        ' The timer ticks on the UI thread. Because a modal dialog keeps pumping messages, it can
        ' act while the dialog is open.
        Dim Clock As New Timer With {.Interval = 100}
        AddHandler Clock.Tick,
            Sub()
                If Field(Form.SFD, "form").Visible Then
                    Shown.Add("save dialog")
                    ' Dialogs counts the save dialogs answered so far, so the first dialog gets
                    ' SaveTo(0), the second SaveTo(1), and so on. One dialog more than SaveTo has
                    ' entries throws.
                    Field(Form.SFD, "fileNameComboBox").Text = SaveTo(Dialogs)
                    Field(Form.SFD, If(SaveTo(Dialogs) = "", "cancelButton", "openSaveButton")).PerformClick()
                    Dialogs += 1
                End If
                ' ToList takes a snapshot of the open forms, because closing a box while
                ' enumerating OpenForms would change the collection.
                For Each Box In Application.OpenForms.Cast(Of Form).Where(Function(F) F.GetType.Name = "MessageBoxForm").ToList
                    Shown.Add(Field(Box, "msgbox_text"))
                    Box.Close()
                Next
            End Sub
        Opened.Add(Clock)
        Clock.Start()
        ' Shown is returned empty and filled later by the ticks, while the click that follows runs
        ' the export.
        Return Shown
    End Function

    <Fact>
    Public Sub OpenShowsInvoicesCodeAndSavedCartonsOnce()
        ' F1 has two lines and F2 one, so a combo listing each invoice once reads F1,F2.
        AddLine("F1", 1, "S1", "T1")
        AddLine("F1", 2, "S2", "T2")
        AddLine("F2", 3, "S3", "T3")
        Run(Temp, "update EntialD set ecode = @p0", "D7")
        Run(Temp, "insert into tempT (bag) values (@p0), (@p1)", 5, 6)
        Dim Form = Start()
        Assert.Equal("F1,F2", Items(Form.cmbBills))
        Assert.Equal("D7", Form.txtCode.Text)
        Assert.Equal("5,6", Items(Form.lstOrder))
        ' After loading, the saved order has been emptied, so the second Start finds no cartons.
        Assert.Equal(0, New CData(Temp).QueryDatabase("select * from tempT").Rows.Count)
        Assert.Equal("", Items(Start().lstOrder))
    End Sub

    <Fact>
    Public Sub RefreshAddsNewInvoicesOnce()
        AddLine("F1", 1, "S1", "T1")
        Dim Form = Start()
        AddLine("F2", 2, "S2", "T2")
        Form.btnRefresh.PerformClick()
        Assert.Equal("F1,F2", Items(Form.cmbBills))
    End Sub

    <Fact>
    Public Sub InvoiceListsItsCartonsOnceEvenWithAQuote()
        ' Carton 4 has two lines under F'1, yet it must be listed once. The quote inside the
        ' invoice also has to survive the form's lookup.
        AddLine("F'1", 4, "S1", "T1")
        AddLine("F'1", 4, "S2", "T2")
        AddLine("F'1", 5, "S3", "T3")
        AddLine("F2", 6, "S4", "T4")
        Dim Form = Start()
        Form.cmbBills.Text = "F'1"
        Form.btnAdd2.PerformClick()
        Assert.Equal("4,5", Items(Form.lstBoxs))
        Form.cmbBills.Text = "F2"
        Enter(Form.cmbBills)
        Assert.Equal("6", Items(Form.lstBoxs))
    End Sub

    <Fact>
    Public Sub NumberJoinsOrderOnceAndNotWhenZeroOrEmpty()
        Dim Form = Start()
        ' Only the first 7 joins the order: 0, the empty text and the repeated 7 are all refused.
        ' Pressing Enter then adds 8 and clears the box.
        AddByNumber(Form, "7", "0", "", "7")
        Form.txtBoxNum.Text = "8"
        Enter(Form.txtBoxNum)
        Assert.Equal("7,8", Items(Form.lstOrder))
        Assert.Equal("", Form.txtBoxNum.Text)
    End Sub

    Private Function StartWithCartons() As frmMain
        AddLine("F1", 1, "S1", "T1")
        AddLine("F1", 2, "S2", "T2")
        AddLine("F1", 3, "S3", "T3")
        Dim Form = Start()
        Form.cmbBills.Text = "F1"
        Form.btnAdd2.PerformClick()
        ' Carton 3 is now in both lists, so the moves below check that it is not duplicated.
        AddByNumber(Form, "3")
        Return Form
    End Function

    <Fact>
    Public Sub ChosenCartonMovesOnceByButtonOrDoubleClick()
        Dim Form = StartWithCartons()
        Form.lstBoxs.SelectedIndex = 2
        Form.btnAdd3.PerformClick()
        Assert.Equal("3", Items(Form.lstOrder))
        Assert.Equal("1,2", Items(Form.lstBoxs))
        Form.lstBoxs.SelectedIndex = 0
        Raise(Form.lstBoxs, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
        Assert.Equal("3,1", Items(Form.lstOrder))
        Assert.Equal("2", Items(Form.lstBoxs))
    End Sub

    <Fact>
    Public Sub AllCartonsMoveOnce()
        Dim Form = StartWithCartons()
        Form.btnAddAll.PerformClick()
        Assert.Equal("3,1,2", Items(Form.lstOrder))
        Assert.Equal("", Items(Form.lstBoxs))
    End Sub

    <Fact>
    Public Sub DeleteDropsOnlyTheChosenCarton()
        Dim Form = Start()
        AddByNumber(Form, "1", "2", "3")
        ' With nothing selected, Delete leaves the order unchanged.
        Form.btnDel.PerformClick()
        Assert.Equal("1,2,3", Items(Form.lstOrder))
        Form.lstOrder.SelectedIndex = 1
        Form.btnDel.PerformClick()
        Assert.Equal("1,3", Items(Form.lstOrder))
    End Sub

    <Fact>
    Public Sub EnterSavesTheTrimmedCodeForTheNextStart()
        Dim Form = Start()
        ' Surrounding spaces are trimmed, and the saved code comes back on the next start.
        Form.txtCode.Text = " K9 "
        Enter(Form.txtCode)
        Assert.Equal("K9", New CData(Temp).QueryDatabase("select ecode from EntialD").Rows(0).Item("ecode"))
        Assert.Equal("K9", Start().txtCode.Text)
    End Sub

    <Fact>
    Public Sub ExportWritesCodeAndLinesOfListedCartonsInOrder()
        AddLine("F1", 1, "S1", "T1")
        AddLine("F1", 1, "S2", "T2")
        AddLine("F2", 2, "S3", "T3")
        Run(Temp, "update EntialD set ecode = @p0", "D7")
        Dim SaveTo = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString & ".xls")
        Dim Form = Start()
        ' Exporting in the order 2, 1 puts carton 2's one line first, then carton 1's two lines.
        AddByNumber(Form, "2", "1")
        Form.txtCode.Text = "K9"
        Enter(Form.txtCode)
        Dim Shown = Answer(Form, SaveTo)
        Form.btnExport.PerformClick()
        Assert.Equal("save dialog", Shown(0))
        Assert.All(Shown.Skip(1).Take(3), Sub(Text) Assert.StartsWith("Clean Up Memory Error", Text))
        Assert.Equal("تم تصدير جميع الكراتين بنجاح", Shown.Last)
        Assert.Equal(5, Shown.Count)
        Assert.Equal("3", Form.lblC.Text)
        Using Stream As New FileStream(SaveTo, FileMode.Open)
            Dim Sheet = New HSSFWorkbook(Stream).GetSheet("Sheet1")
            Dim Cell = Function(R As Integer, C As Integer) Sheet.GetRow(R).GetCell(C).StringCellValue
            Assert.Equal("K9", Cell(0, 1))
            ' Row 0 column 1 holds the code. Rows 2 to 4 each hold a telephone number in column 0
            ' and a SIM number in column 1, in listed-carton order.
            Assert.Equal({"T3", "S3", "T1", "S1", "T2", "S2"}, {Cell(2, 0), Cell(2, 1), Cell(3, 0), Cell(3, 1), Cell(4, 0), Cell(4, 1)})
            ' LastRowNum is zero-based, so 4 means rows 0 to 4 and nothing after the last line.
            Assert.Equal(4, Sheet.LastRowNum)
        End Using
        File.Delete(SaveTo)
    End Sub

    <Fact>
    Public Sub ExportRefusesAnEmptyListACancelledDialogAndCartonsWithoutLines()
        Dim SaveTo = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString & ".xls")
        Dim Form = Start()
        ' The first export is refused before any dialog opens, so the "" entry is used by the
        ' second export's dialog, which cancels. The third export's dialog gets SaveTo.
        Dim Shown = Answer(Form, "", SaveTo)
        Form.btnExport.PerformClick()
        Assert.Equal({"حدد كرتونة على الاقل  لكى تقوم بتصديرها"}, Shown)
        Shown.Clear()
        AddByNumber(Form, "9")
        Form.btnExport.PerformClick()
        Assert.Equal({"save dialog"}, Shown)
        Shown.Clear()
        Form.btnExport.PerformClick()
        Assert.Equal("save dialog", Shown(0))
        Assert.Equal("لا توجد اى خطوط بالكراتين المحددة", Shown(1))
        Assert.Equal(5, Shown.Count)
        ' Carton 9 has no CARDSIN lines, so the export writes no file even after a save path is
        ' chosen.
        Assert.False(File.Exists(SaveTo))
    End Sub
End Class
