<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.lstOrder = New System.Windows.Forms.ListBox()
        Me.txtBoxNum = New System.Windows.Forms.TextBox()
        Me.btnAdd1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbBills = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lstBoxs = New System.Windows.Forms.ListBox()
        Me.btnAdd2 = New System.Windows.Forms.Button()
        Me.btnAdd3 = New System.Windows.Forms.Button()
        Me.btnDel = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnAddAll = New System.Windows.Forms.Button()
        Me.PB1 = New System.Windows.Forms.ProgressBar()
        Me.SFD = New System.Windows.Forms.SaveFileDialog()
        Me.PB2 = New System.Windows.Forms.ProgressBar()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblC = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(229, 67)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(111, 30)
        Me.btnRefresh.TabIndex = 0
        Me.btnRefresh.Text = "تحديث"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'lstOrder
        '
        Me.lstOrder.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstOrder.FormattingEnabled = True
        Me.lstOrder.ItemHeight = 19
        Me.lstOrder.Location = New System.Drawing.Point(32, 154)
        Me.lstOrder.Name = "lstOrder"
        Me.lstOrder.Size = New System.Drawing.Size(68, 137)
        Me.lstOrder.TabIndex = 1
        '
        'txtBoxNum
        '
        Me.txtBoxNum.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBoxNum.Location = New System.Drawing.Point(32, 67)
        Me.txtBoxNum.Name = "txtBoxNum"
        Me.txtBoxNum.Size = New System.Drawing.Size(68, 27)
        Me.txtBoxNum.TabIndex = 2
        '
        'btnAdd1
        '
        Me.btnAdd1.Location = New System.Drawing.Point(43, 100)
        Me.btnAdd1.Name = "btnAdd1"
        Me.btnAdd1.Size = New System.Drawing.Size(44, 30)
        Me.btnAdd1.TabIndex = 3
        Me.btnAdd1.Text = "اضافة"
        Me.btnAdd1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 138)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "الكراتين المطلوبة"
        '
        'cmbBills
        '
        Me.cmbBills.FormattingEnabled = True
        Me.cmbBills.Location = New System.Drawing.Point(187, 116)
        Me.cmbBills.Name = "cmbBills"
        Me.cmbBills.Size = New System.Drawing.Size(116, 21)
        Me.cmbBills.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(202, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "رقم فاتورة المشتريات"
        '
        'lstBoxs
        '
        Me.lstBoxs.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstBoxs.FormattingEnabled = True
        Me.lstBoxs.ItemHeight = 16
        Me.lstBoxs.Location = New System.Drawing.Point(229, 154)
        Me.lstBoxs.Name = "lstBoxs"
        Me.lstBoxs.Size = New System.Drawing.Size(74, 132)
        Me.lstBoxs.TabIndex = 7
        '
        'btnAdd2
        '
        Me.btnAdd2.Location = New System.Drawing.Point(137, 110)
        Me.btnAdd2.Name = "btnAdd2"
        Me.btnAdd2.Size = New System.Drawing.Size(44, 30)
        Me.btnAdd2.TabIndex = 8
        Me.btnAdd2.Text = "اضافة"
        Me.btnAdd2.UseVisualStyleBackColor = True
        '
        'btnAdd3
        '
        Me.btnAdd3.Location = New System.Drawing.Point(152, 165)
        Me.btnAdd3.Name = "btnAdd3"
        Me.btnAdd3.Size = New System.Drawing.Size(71, 30)
        Me.btnAdd3.TabIndex = 9
        Me.btnAdd3.Text = "اضافة محدد"
        Me.btnAdd3.UseVisualStyleBackColor = True
        '
        'btnDel
        '
        Me.btnDel.Location = New System.Drawing.Point(106, 260)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(59, 30)
        Me.btnDel.TabIndex = 10
        Me.btnDel.Text = "حذف"
        Me.btnDel.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(32, 312)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(113, 34)
        Me.btnExport.TabIndex = 11
        Me.btnExport.Text = "تصدير"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnAddAll
        '
        Me.btnAddAll.Location = New System.Drawing.Point(152, 201)
        Me.btnAddAll.Name = "btnAddAll"
        Me.btnAddAll.Size = New System.Drawing.Size(71, 30)
        Me.btnAddAll.TabIndex = 12
        Me.btnAddAll.Text = "اضافة الكل"
        Me.btnAddAll.UseVisualStyleBackColor = True
        '
        'PB1
        '
        Me.PB1.Location = New System.Drawing.Point(12, 352)
        Me.PB1.Name = "PB1"
        Me.PB1.Size = New System.Drawing.Size(314, 18)
        Me.PB1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.PB1.TabIndex = 13
        '
        'SFD
        '
        Me.SFD.DefaultExt = "*.jpg"
        '
        'PB2
        '
        Me.PB2.Location = New System.Drawing.Point(12, 376)
        Me.PB2.Name = "PB2"
        Me.PB2.Size = New System.Drawing.Size(314, 18)
        Me.PB2.TabIndex = 14
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(265, 323)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "عدد الخطوط "
        '
        'lblC
        '
        Me.lblC.AutoSize = True
        Me.lblC.Location = New System.Drawing.Point(187, 323)
        Me.lblC.Name = "lblC"
        Me.lblC.Size = New System.Drawing.Size(13, 13)
        Me.lblC.TabIndex = 16
        Me.lblC.Text = "0"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(224, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(106, 23)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "كود الموزع"
        '
        'txtCode
        '
        Me.txtCode.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCode.Location = New System.Drawing.Point(54, 20)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(162, 30)
        Me.txtCode.TabIndex = 18
        Me.txtCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(344, 397)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblC)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.PB2)
        Me.Controls.Add(Me.PB1)
        Me.Controls.Add(Me.btnAddAll)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.btnAdd3)
        Me.Controls.Add(Me.btnAdd2)
        Me.Controls.Add(Me.lstBoxs)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbBills)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnAdd1)
        Me.Controls.Add(Me.txtBoxNum)
        Me.Controls.Add(Me.lstOrder)
        Me.Controls.Add(Me.btnRefresh)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "تصدير مسلسلات كراتين الى ملف الاكسل"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents lstOrder As System.Windows.Forms.ListBox
    Friend WithEvents txtBoxNum As System.Windows.Forms.TextBox
    Friend WithEvents btnAdd1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbBills As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lstBoxs As System.Windows.Forms.ListBox
    Friend WithEvents btnAdd2 As System.Windows.Forms.Button
    Friend WithEvents btnAdd3 As System.Windows.Forms.Button
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents btnAddAll As System.Windows.Forms.Button
    Friend WithEvents PB1 As System.Windows.Forms.ProgressBar
    Friend WithEvents SFD As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PB2 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblC As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtCode As System.Windows.Forms.TextBox

End Class
