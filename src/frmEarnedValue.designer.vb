<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEarnedValue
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
        Me.btnPrintForm = New System.Windows.Forms.Button
        Me.WinChartViewer1 = New ChartDirector.WinChartViewer
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtEAC = New System.Windows.Forms.TextBox
        Me.txtSVP = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSV = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtCVP = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtCV = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtCPI = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtSPI = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkAC = New System.Windows.Forms.CheckBox
        Me.chkEV = New System.Windows.Forms.CheckBox
        Me.chkPV = New System.Windows.Forms.CheckBox
        Me.chkPT = New System.Windows.Forms.CheckBox
        Me.chkBT = New System.Windows.Forms.CheckBox
        Me.btnRedraw = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        CType(Me.WinChartViewer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnPrintForm
        '
        Me.btnPrintForm.Location = New System.Drawing.Point(594, 24)
        Me.btnPrintForm.Name = "btnPrintForm"
        Me.btnPrintForm.Size = New System.Drawing.Size(75, 23)
        Me.btnPrintForm.TabIndex = 0
        Me.btnPrintForm.Text = "&Print"
        Me.btnPrintForm.UseVisualStyleBackColor = True
        '
        'WinChartViewer1
        '
        Me.WinChartViewer1.Location = New System.Drawing.Point(20, 101)
        Me.WinChartViewer1.Name = "WinChartViewer1"
        Me.WinChartViewer1.Size = New System.Drawing.Size(800, 400)
        Me.WinChartViewer1.TabIndex = 1
        Me.WinChartViewer1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(715, 67)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "EAC"
        '
        'txtEAC
        '
        Me.txtEAC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEAC.Location = New System.Drawing.Point(752, 64)
        Me.txtEAC.Name = "txtEAC"
        Me.txtEAC.Size = New System.Drawing.Size(70, 22)
        Me.txtEAC.TabIndex = 3
        Me.txtEAC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtSVP
        '
        Me.txtSVP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSVP.Location = New System.Drawing.Point(397, 64)
        Me.txtSVP.Name = "txtSVP"
        Me.txtSVP.Size = New System.Drawing.Size(70, 22)
        Me.txtSVP.TabIndex = 9
        Me.txtSVP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label3.Location = New System.Drawing.Point(357, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 16)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "SV%"
        '
        'txtSV
        '
        Me.txtSV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSV.Location = New System.Drawing.Point(270, 64)
        Me.txtSV.Name = "txtSV"
        Me.txtSV.Size = New System.Drawing.Size(70, 22)
        Me.txtSV.TabIndex = 7
        Me.txtSV.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(243, 67)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(28, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "SV"
        '
        'txtCVP
        '
        Me.txtCVP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCVP.Location = New System.Drawing.Point(628, 64)
        Me.txtCVP.Name = "txtCVP"
        Me.txtCVP.Size = New System.Drawing.Size(70, 22)
        Me.txtCVP.TabIndex = 17
        Me.txtCVP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label5.Location = New System.Drawing.Point(588, 67)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 16)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "CV%"
        '
        'txtCV
        '
        Me.txtCV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCV.Location = New System.Drawing.Point(506, 64)
        Me.txtCV.Name = "txtCV"
        Me.txtCV.Size = New System.Drawing.Size(70, 22)
        Me.txtCV.TabIndex = 15
        Me.txtCV.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(479, 67)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(28, 16)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "CV"
        '
        'txtCPI
        '
        Me.txtCPI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCPI.Location = New System.Drawing.Point(157, 64)
        Me.txtCPI.Name = "txtCPI"
        Me.txtCPI.Size = New System.Drawing.Size(70, 22)
        Me.txtCPI.TabIndex = 13
        Me.txtCPI.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label7.Location = New System.Drawing.Point(126, 67)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 16)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "CPI"
        '
        'txtSPI
        '
        Me.txtSPI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSPI.Location = New System.Drawing.Point(40, 64)
        Me.txtSPI.Name = "txtSPI"
        Me.txtSPI.Size = New System.Drawing.Size(70, 22)
        Me.txtSPI.TabIndex = 11
        Me.txtSPI.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(9, 67)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(32, 16)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "SPI"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkAC)
        Me.GroupBox1.Controls.Add(Me.chkEV)
        Me.GroupBox1.Controls.Add(Me.chkPV)
        Me.GroupBox1.Controls.Add(Me.chkPT)
        Me.GroupBox1.Controls.Add(Me.chkBT)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(231, 44)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Chart Options"
        '
        'chkAC
        '
        Me.chkAC.AutoSize = True
        Me.chkAC.Checked = True
        Me.chkAC.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAC.Location = New System.Drawing.Point(191, 20)
        Me.chkAC.Name = "chkAC"
        Me.chkAC.Size = New System.Drawing.Size(40, 17)
        Me.chkAC.TabIndex = 4
        Me.chkAC.Text = "AC"
        Me.chkAC.UseVisualStyleBackColor = True
        '
        'chkEV
        '
        Me.chkEV.AutoSize = True
        Me.chkEV.Checked = True
        Me.chkEV.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEV.Location = New System.Drawing.Point(145, 20)
        Me.chkEV.Name = "chkEV"
        Me.chkEV.Size = New System.Drawing.Size(40, 17)
        Me.chkEV.TabIndex = 3
        Me.chkEV.Text = "EV"
        Me.chkEV.UseVisualStyleBackColor = True
        '
        'chkPV
        '
        Me.chkPV.AutoSize = True
        Me.chkPV.Checked = True
        Me.chkPV.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPV.Location = New System.Drawing.Point(99, 20)
        Me.chkPV.Name = "chkPV"
        Me.chkPV.Size = New System.Drawing.Size(40, 17)
        Me.chkPV.TabIndex = 2
        Me.chkPV.Text = "PV"
        Me.chkPV.UseVisualStyleBackColor = True
        '
        'chkPT
        '
        Me.chkPT.AutoSize = True
        Me.chkPT.Checked = True
        Me.chkPT.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPT.Location = New System.Drawing.Point(53, 20)
        Me.chkPT.Name = "chkPT"
        Me.chkPT.Size = New System.Drawing.Size(40, 17)
        Me.chkPT.TabIndex = 1
        Me.chkPT.Text = "PT"
        Me.chkPT.UseVisualStyleBackColor = True
        '
        'chkBT
        '
        Me.chkBT.AutoSize = True
        Me.chkBT.Checked = True
        Me.chkBT.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBT.Location = New System.Drawing.Point(7, 20)
        Me.chkBT.Name = "chkBT"
        Me.chkBT.Size = New System.Drawing.Size(40, 17)
        Me.chkBT.TabIndex = 0
        Me.chkBT.Text = "BT"
        Me.chkBT.UseVisualStyleBackColor = True
        '
        'btnRedraw
        '
        Me.btnRedraw.Location = New System.Drawing.Point(513, 24)
        Me.btnRedraw.Name = "btnRedraw"
        Me.btnRedraw.Size = New System.Drawing.Size(75, 23)
        Me.btnRedraw.TabIndex = 19
        Me.btnRedraw.Text = "&Redraw"
        Me.btnRedraw.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(756, 24)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.TabIndex = 20
        Me.btnExit.Text = "E&xit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(675, 24)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 23)
        Me.btnHelp.TabIndex = 21
        Me.btnHelp.Text = "&Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(811, 502)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "v 1.0"
        '
        'frmEarnedValue
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(844, 519)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnRedraw)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtCVP)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtCV)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtCPI)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtSPI)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtSVP)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtSV)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtEAC)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.WinChartViewer1)
        Me.Controls.Add(Me.btnPrintForm)
        Me.Name = "frmEarnedValue"
        Me.RightToLeftLayout = True
        Me.Text = "Earned Value Summary"
        CType(Me.WinChartViewer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnPrintForm As System.Windows.Forms.Button
    Friend WithEvents WinChartViewer1 As ChartDirector.WinChartViewer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtEAC As System.Windows.Forms.TextBox
    Friend WithEvents txtSVP As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSV As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtCVP As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtCV As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtCPI As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtSPI As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAC As System.Windows.Forms.CheckBox
    Friend WithEvents chkEV As System.Windows.Forms.CheckBox
    Friend WithEvents chkPV As System.Windows.Forms.CheckBox
    Friend WithEvents chkPT As System.Windows.Forms.CheckBox
    Friend WithEvents chkBT As System.Windows.Forms.CheckBox
    Friend WithEvents btnRedraw As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
