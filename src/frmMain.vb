''' <summary>
''' Builds an ordered list of carton (bag) numbers and exports the SIM and phone numbers stored for
''' them into a copy of an Excel template. On load, Reset opens two CData stores. getCompCodes fills
''' cmbBills with enum values, and GETCliCode loads the saved code and any pending bags from the
''' temp store, then empties that pending table. Choosing an enum lists its bags in lstBoxs, and the
''' add buttons move them into lstOrder while skipping repeats. Export walks lstOrder, queries
''' CARDSIN once per bag and writes one sheet row per line; Reset must run before the loaders
''' because they query both stores.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Store holding CARDSIN, which the enum list, the bag list and the export read.
    ''' </summary>
    Dim objData As CData
    ''' <summary>
    ''' Temp store holding the EntialD code row and the pending bags in tempT.
    ''' </summary>
    Dim objDataSS As CData
    ''' <summary>
    ''' Scratch table shared by every query; each caller overwrites it, so no result survives the
    ''' next query.
    ''' </summary>
    Dim objDataTabletemp As DataTable
    Dim objDataBook As DataTable
    Dim CurrIndex As Integer
    ''' <summary>
    ''' Code written to cell B1 on export; set at load from EntialD and again when Enter is pressed
    ''' in txtCode.
    ''' </summary>
    Dim CLICODE As String

    Private Sub Reset()
        On Error Resume Next
        objData = New CData(Application.StartupPath & "\data\mainvalue.ngm")
        objDataSS = New CData(Application.StartupPath & "\reports\tempdb.ngm")

    End Sub

    Private Sub getCompCodes()
        On Error Resume Next
        cmbBills.Items.Clear()
        ' DISTINCT makes each enum value appear once in the combo.
        objDataTabletemp = objData.QueryDatabase("SELECT distinct enum FROM CARDSIN ")
        For i As Integer = 0 To objDataTabletemp.Rows.Count - 1 Step 1
            cmbBills.Items.Add(objDataTabletemp.Rows(i).Item("enum"))
        Next
    End Sub

    Private Sub GETCliCode()
        On Error Resume Next
        objDataTabletemp = objDataSS.QueryDatabase("SELECT * FROM EntialD ")
        ' Only the first EntialD row is read; with no rows the error is skipped and CLICODE keeps
        ' its earlier value.
        CLICODE = objDataTabletemp.Rows(0).Item("ecode")
        txtCode.Text = CLICODE
        objDataTabletemp = objDataSS.QueryDatabase("SELECT * FROM tempT ")
        For i As Integer = 0 To objDataTabletemp.Rows.Count - 1 Step 1
            lstOrder.Items.Add(objDataTabletemp.Rows(i).Item("bag"))
        Next
        ' Emptying tempT after loading means these pending bags are imported into lstOrder only
        ' once.
        objDataSS.DatabaseCommand("delete * from tempt")

    End Sub

    Private Sub AddBoxToLst(ByVal BoxNum As Integer)
        On Error Resume Next
        ' Items are compared through Val, so a stored "12" and a BoxNum of 12 match and the method
        ' returns without adding.
        For i = 0 To lstOrder.Items.Count - 1
            If Val(lstOrder.Items(i)) = BoxNum Then
                Exit Sub
            End If
        Next
        lstOrder.Items.Add(BoxNum)

    End Sub

    Private Sub AddBoxToLstBoxs(ByVal BoxNum As Integer)
        On Error Resume Next
        For i = 0 To lstBoxs.Items.Count - 1
            If Val(lstBoxs.Items(i)) = BoxNum Then
                Exit Sub
            End If
        Next
        lstBoxs.Items.Add(BoxNum)
    End Sub

    ''' <summary>
    ''' Returns the chosen path, or "" when the dialog is cancelled or the name has two characters
    ''' or fewer; callers treat "" as cancel.
    ''' </summary>
    Private Function OpensaveAs(ByVal tempFilename As String) As String
        On Error Resume Next
        With SFD

            .Title = "Save File AS"
            .Filter = "Excel - (*.xls)|*.xls"
            .FilterIndex = 1
            .FileName = tempFilename

            If .ShowDialog = DialogResult.OK Then

                If Len(.FileName) > 2 Then

                    OpensaveAs = .FileName
                    Exit Function
                End If

            End If


        End With

        OpensaveAs = ""

    End Function

    ''' <summary>
    ''' Releases the COM wrapper and then forces a collection. Waiting for finalizers lets released
    ''' wrappers finish before the method returns.
    ''' </summary>
    Private Sub releaseObject(ByVal obj) ' as Object
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
            MessageBox.Show("Clean Up Memory Error\n" & ex.ToString)
        Finally
            If obj IsNot Nothing Then
                Dim gen As Integer = GC.GetGeneration(obj)
                GC.Collect(gen)
            Else
                GC.Collect()
                GC.WaitForPendingFinalizers()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Reset runs first because getCompCodes and GETCliCode query the stores it opens.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Reset()
        getCompCodes()
        GETCliCode()
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        On Error Resume Next
        getCompCodes()
    End Sub

    Private Sub btnAdd1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd1.Click
        On Error Resume Next
        ' Val gives 0 for blank or non-numeric text, so such input is ignored; "7abc" gives 7 and
        ' adds bag 7.
        If Val(txtBoxNum.Text) > 0 Then
            AddBoxToLst(Val(txtBoxNum.Text))
        End If
    End Sub

    Private Sub btnAddAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddAll.Click
        On Error Resume Next
        ' Each bag passes the duplicate check before lstBoxs is emptied, so bags already in
        ' lstOrder are dropped rather than repeated.
        For i = 0 To lstBoxs.Items.Count - 1
            AddBoxToLst(lstBoxs.Items(i))
        Next
        lstBoxs.Items.Clear()
    End Sub

    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        On Error Resume Next
        If lstOrder.SelectedItems.Count > 0 Then
            lstOrder.Items.RemoveAt(lstOrder.SelectedIndex)
        End If
    End Sub

    Private Sub txtBoxNum_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBoxNum.KeyPress
        On Error Resume Next
        ' Enter adds the typed bag and clears the box, ready for the next number.
        If Asc(e.KeyChar) = Keys.Enter Then
            btnAdd1_Click(sender, e)
            txtBoxNum.Text = ""
        End If
    End Sub

    Private Sub btnAdd3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd3.Click
        On Error Resume Next
        If lstBoxs.SelectedItems.Count > 0 Then
            ' The bag is added before RemoveAt, because removal shifts SelectedIndex to another
            ' item.
            AddBoxToLst(lstBoxs.Items(lstBoxs.SelectedIndex))
            lstBoxs.Items.RemoveAt(lstBoxs.SelectedIndex)
        End If
    End Sub

    Private Sub btnAdd2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd2.Click
        On Error Resume Next
        lstBoxs.Items.Clear()
        ' Single quotes are doubled so the combo text sits inside the SQL literal as typed.
        objDataTabletemp = objData.QueryDatabase("SELECT distinct Bag FROM CARDSIN where enum = '" & cmbBills.Text.Replace("'", "''") & "'")
        For i As Integer = 0 To objDataTabletemp.Rows.Count - 1 Step 1
            ' AddBoxToLstBoxs keeps lstBoxs free of repeated bags.
            AddBoxToLstBoxs(objDataTabletemp.Rows(i).Item("bag"))
        Next
    End Sub

    ''' <summary>
    ''' Fills the template: B1 gets the distributor code and carton lines start at row 3. Any error
    ''' jumps to Herr, which closes what was opened, resets the cursor and reports.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        On Error GoTo Herr
        Dim filename As String = ""
        Dim objApp As Object
        Dim Objbook As Object
        Dim ObjSheet As Object
        Dim i As Double = 0
        Dim j As Double = 0
        Dim R As Double = 3
        If lstOrder.Items.Count <= 0 Then
            MsgBox("حدد كرتونة على الاقل  لكى تقوم بتصديرها", MsgBoxStyle.Critical, "نجم المبيعات")
            Exit Sub
        End If
        ' Default name is built from month and day, for example March 5 gives "X_3_5".
        Dim tFileName As String = "X_" & Today.Month.ToString & "_" & Today.Day.ToString
        If Len(tFileName) > 2 Then
            filename = OpensaveAs(tFileName)
        Else
            Exit Sub
        End If
        If filename = "" Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        objApp = CreateObject("EXCEL.APPLICATION")
        ' Only SaveAs writes the output, to the chosen path, so the template file in reports is
        ' never saved over.
        Objbook = objApp.Workbooks.Open(Application.StartupPath & "\reports\xyz.xls")
        ' With alerts off, SaveAs replaces an existing file at the chosen path without Excel
        ' asking.
        objApp.DisplayAlerts = False
        ObjSheet = Objbook.Worksheets("Sheet1")
        ObjSheet.Range("B1").Value = CLICODE
        PB1.Minimum = 0
        PB2.Minimum = 0
        PB1.Value = 0
        ' Maximum is Count - 1 because PB1.Value is set to the zero-based bag index i.
        PB1.Maximum = lstOrder.Items.Count - 1
        Do While i <= lstOrder.Items.Count - 1
            ' One query per bag, in lstOrder order, so rows on the sheet come out grouped by bag
            ' in that order.
            objDataTabletemp = objData.QueryDatabase("SELECT SIMNUM , TELNUM FROM CARDSIN where Bag = " & lstOrder.Items(i))
            If objDataTabletemp.Rows.Count > 0 Then
                PB2.Value = 0
                PB2.Maximum = objDataTabletemp.Rows.Count - 1
                For j = 0 To objDataTabletemp.Rows.Count - 1

                    ObjSheet.Range("A" & R.ToString).Value = objDataTabletemp.Rows(j).Item("TELNUM")

                    ObjSheet.Range("B" & R.ToString).Value = objDataTabletemp.Rows(j).Item("SIMNUM")

                    ' Shows how many lines have been written; row 3 is the first line, so R - 2.
                    lblC.Text = R - 2
                    PB2.Value = j
                    R = R + 1
                    ' Lets the progress bars and lblC repaint during a long export.
                    Application.DoEvents()

                Next
            End If
            PB1.Value = i
            i = i + 1
        Loop
        ' R above 3 means at least one row was written; two bags with no lines leave R at 3, and
        ' nothing is saved.
        If R > 3 Then
            Objbook.SaveAs(filename)
        Else
            MsgBox("لا توجد اى خطوط بالكراتين المحددة", MsgBoxStyle.Critical, "نجم المبيعات")
        End If

        ' Excel is closed and released whether or not the file was saved.
        Objbook.Close()
        objApp.Quit()
        releaseObject(objApp)
        releaseObject(Objbook)
        releaseObject(ObjSheet)
        objApp = Nothing
        Me.Cursor = Cursors.Default
        ' Success is reported only when a file was actually saved.
        If R > 3 Then
            MsgBox("تم تصدير جميع الكراتين بنجاح", MsgBoxStyle.Information, "نجم المبيعات")
        End If
        Exit Sub
Herr:
        ' Closes the workbook, quits Excel and releases what was opened, so no hidden Excel stays
        ' running. GoTo -1 ends the handling of the error, so Resume Next covers these lines.
        On Error GoTo -1
        On Error Resume Next
        Objbook.Close()
        objApp.Quit()
        If objApp IsNot Nothing Then releaseObject(objApp)
        If Objbook IsNot Nothing Then releaseObject(Objbook)
        If ObjSheet IsNot Nothing Then releaseObject(ObjSheet)
        Me.Cursor = Cursors.Default
        MsgBox("حدث خطء", MsgBoxStyle.Critical, "نجم المبيعات")

    End Sub

    Private Sub cmbBills_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbBills.KeyPress
        On Error Resume Next
        If Asc(e.KeyChar) = Keys.Enter Then
            btnAdd2_Click(sender, e)
        End If
    End Sub

    Private Sub lstBoxs_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstBoxs.MouseDoubleClick
        btnAdd3_Click(sender, e)
    End Sub

    Private Sub txtCode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCode.KeyPress
        If Asc(e.KeyChar) = Keys.Enter Then
            ' The update has no WHERE, so every EntialD row takes the code; quotes are doubled,
            ' and GETCliCode reads back the first row.
            objDataSS.DatabaseCommand("update EntialD set ecode = '" & txtCode.Text.Trim.Replace("'", "''") & "'")
            ' Updating CLICODE here lets the next export use the new code without reloading the
            ' form.
            CLICODE = txtCode.Text.Trim
        End If
    End Sub

    Private Sub txtCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged

    End Sub
End Class
