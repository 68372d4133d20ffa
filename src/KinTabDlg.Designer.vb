Partial Class KinTabDlg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents tcKin As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KinTabDlg))
        Me.lblsubCaption1 = New System.Windows.Forms.Label
        Me.tcKin = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.cbNdType = New System.Windows.Forms.ComboBox
        Me.cbNdY = New System.Windows.Forms.ComboBox
        Me.cbNdX = New System.Windows.Forms.ComboBox
        Me.cbRatioType = New System.Windows.Forms.ComboBox
        Me.cbRationDenum = New System.Windows.Forms.ComboBox
        Me.cbRatioNum = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label14 = New System.Windows.Forms.Label
        Me.cbOp2 = New System.Windows.Forms.ComboBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.lblsubCaption2 = New System.Windows.Forms.Label
        Me.cbExperType = New System.Windows.Forms.ComboBox
        Me.cbB4 = New System.Windows.Forms.ComboBox
        Me.cbOp3 = New System.Windows.Forms.ComboBox
        Me.cbB3 = New System.Windows.Forms.ComboBox
        Me.cbB2 = New System.Windows.Forms.ComboBox
        Me.cbOp1 = New System.Windows.Forms.ComboBox
        Me.cbB1 = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.lblsubCaption3 = New System.Windows.Forms.Label
        Me.cbAverage = New System.Windows.Forms.ComboBox
        Me.cbDerivative = New System.Windows.Forms.ComboBox
        Me.cbIntegral = New System.Windows.Forms.ComboBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.tcKin.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblsubCaption1
        '
        Me.lblsubCaption1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblsubCaption1.Location = New System.Drawing.Point(0, 0)
        Me.lblsubCaption1.Name = "lblsubCaption1"
        Me.lblsubCaption1.Size = New System.Drawing.Size(220, 20)
        Me.lblsubCaption1.TabIndex = 14
        Me.lblsubCaption1.Text = "Kinetic definitions"
        '
        'tcKin
        '
        Me.tcKin.Controls.Add(Me.TabPage1)
        Me.tcKin.Controls.Add(Me.TabPage2)
        Me.tcKin.Controls.Add(Me.TabPage3)
        Me.tcKin.Location = New System.Drawing.Point(0, 0)
        Me.tcKin.Name = "tcKin"
        Me.tcKin.SelectedIndex = 0
        Me.tcKin.Size = New System.Drawing.Size(240, 288)
        Me.tcKin.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cbNdType)
        Me.TabPage1.Controls.Add(Me.cbNdY)
        Me.TabPage1.Controls.Add(Me.cbNdX)
        Me.TabPage1.Controls.Add(Me.cbRatioType)
        Me.TabPage1.Controls.Add(Me.cbRationDenum)
        Me.TabPage1.Controls.Add(Me.cbRatioNum)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.lblsubCaption1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(232, 262)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Page1"
        '
        'cbNdType
        '
        Me.cbNdType.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.cbNdType.Items.AddRange(New Object() {"average", "integral"})
        Me.cbNdType.Location = New System.Drawing.Point(124, 196)
        Me.cbNdType.Name = "cbNdType"
        Me.cbNdType.Size = New System.Drawing.Size(100, 21)
        Me.cbNdType.TabIndex = 0
        '
        'cbNdY
        '
        Me.cbNdY.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.cbNdY.Items.AddRange(New Object() {"no bands defined"})
        Me.cbNdY.Location = New System.Drawing.Point(124, 176)
        Me.cbNdY.Name = "cbNdY"
        Me.cbNdY.Size = New System.Drawing.Size(100, 21)
        Me.cbNdY.TabIndex = 1
        '
        'cbNdX
        '
        Me.cbNdX.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.cbNdX.Items.AddRange(New Object() {"no bands defined"})
        Me.cbNdX.Location = New System.Drawing.Point(124, 156)
        Me.cbNdX.Name = "cbNdX"
        Me.cbNdX.Size = New System.Drawing.Size(100, 21)
        Me.cbNdX.TabIndex = 2
        '
        'cbRatioType
        '
        Me.cbRatioType.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.cbRatioType.Items.AddRange(New Object() {"average", "integral"})
        Me.cbRatioType.Location = New System.Drawing.Point(124, 88)
        Me.cbRatioType.Name = "cbRatioType"
        Me.cbRatioType.Size = New System.Drawing.Size(100, 21)
        Me.cbRatioType.TabIndex = 3
        '
        'cbRationDenum
        '
        Me.cbRationDenum.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.cbRationDenum.Items.AddRange(New Object() {"no bands defined"})
        Me.cbRationDenum.Location = New System.Drawing.Point(124, 68)
        Me.cbRationDenum.Name = "cbRationDenum"
        Me.cbRationDenum.Size = New System.Drawing.Size(100, 21)
        Me.cbRationDenum.TabIndex = 4
        '
        'cbRatioNum
        '
        Me.cbRatioNum.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.cbRatioNum.Items.AddRange(New Object() {"no bands defined"})
        Me.cbRatioNum.Location = New System.Drawing.Point(124, 48)
        Me.cbRatioNum.Name = "cbRatioNum"
        Me.cbRatioNum.Size = New System.Drawing.Size(100, 21)
        Me.cbRatioNum.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label8.Location = New System.Drawing.Point(0, 200)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(124, 20)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "calculate based on band"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label7.Location = New System.Drawing.Point(0, 180)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(124, 16)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Y band"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label6.Location = New System.Drawing.Point(0, 160)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(124, 16)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "X band"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label5.Location = New System.Drawing.Point(0, 136)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(230, 20)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Select bands for normal difference index:"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label4.Location = New System.Drawing.Point(0, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(124, 16)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "calculate based on band"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label3.Location = New System.Drawing.Point(0, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(124, 16)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "denominator band"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label2.Location = New System.Drawing.Point(0, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(124, 16)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "numerator band"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label1.Location = New System.Drawing.Point(0, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(232, 20)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Select bands for ratio index:"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Panel1)
        Me.TabPage2.Controls.Add(Me.Label23)
        Me.TabPage2.Controls.Add(Me.lblsubCaption2)
        Me.TabPage2.Controls.Add(Me.cbExperType)
        Me.TabPage2.Controls.Add(Me.cbB4)
        Me.TabPage2.Controls.Add(Me.cbOp3)
        Me.TabPage2.Controls.Add(Me.cbB3)
        Me.TabPage2.Controls.Add(Me.cbB2)
        Me.TabPage2.Controls.Add(Me.cbOp1)
        Me.TabPage2.Controls.Add(Me.cbB1)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(232, 262)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Page2"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Salmon
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.cbOp2)
        Me.Panel1.Location = New System.Drawing.Point(0, 140)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(240, 23)
        Me.Panel1.TabIndex = 0
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label14.Location = New System.Drawing.Point(0, 4)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(108, 16)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "op2 = "
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbOp2
        '
        Me.cbOp2.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.cbOp2.Items.AddRange(New Object() {"+", "-", "*", "/"})
        Me.cbOp2.Location = New System.Drawing.Point(108, 1)
        Me.cbOp2.Name = "cbOp2"
        Me.cbOp2.Size = New System.Drawing.Size(120, 24)
        Me.cbOp2.TabIndex = 1
        '
        'Label23
        '
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label23.Location = New System.Drawing.Point(0, 32)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(116, 16)
        Me.Label23.TabIndex = 1
        Me.Label23.Text = "(user defined index)"
        '
        'lblsubCaption2
        '
        Me.lblsubCaption2.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblsubCaption2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblsubCaption2.Location = New System.Drawing.Point(0, 0)
        Me.lblsubCaption2.Name = "lblsubCaption2"
        Me.lblsubCaption2.Size = New System.Drawing.Size(220, 20)
        Me.lblsubCaption2.TabIndex = 2
        Me.lblsubCaption2.Text = "Kinetic definitions"
        '
        'cbExperType
        '
        Me.cbExperType.Items.AddRange(New Object() {"average", "integral"})
        Me.cbExperType.Location = New System.Drawing.Point(136, 236)
        Me.cbExperType.Name = "cbExperType"
        Me.cbExperType.Size = New System.Drawing.Size(96, 21)
        Me.cbExperType.TabIndex = 3
        '
        'cbB4
        '
        Me.cbB4.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.cbB4.Items.AddRange(New Object() {"no bands defined"})
        Me.cbB4.Location = New System.Drawing.Point(108, 208)
        Me.cbB4.Name = "cbB4"
        Me.cbB4.Size = New System.Drawing.Size(120, 21)
        Me.cbB4.TabIndex = 4
        '
        'cbOp3
        '
        Me.cbOp3.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.cbOp3.Items.AddRange(New Object() {"+", "-", "*", "/"})
        Me.cbOp3.Location = New System.Drawing.Point(108, 188)
        Me.cbOp3.Name = "cbOp3"
        Me.cbOp3.Size = New System.Drawing.Size(120, 24)
        Me.cbOp3.TabIndex = 5
        '
        'cbB3
        '
        Me.cbB3.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.cbB3.Items.AddRange(New Object() {"no bands defined"})
        Me.cbB3.Location = New System.Drawing.Point(108, 168)
        Me.cbB3.Name = "cbB3"
        Me.cbB3.Size = New System.Drawing.Size(120, 21)
        Me.cbB3.TabIndex = 6
        '
        'cbB2
        '
        Me.cbB2.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.cbB2.Items.AddRange(New Object() {"no bands defined"})
        Me.cbB2.Location = New System.Drawing.Point(108, 112)
        Me.cbB2.Name = "cbB2"
        Me.cbB2.Size = New System.Drawing.Size(120, 21)
        Me.cbB2.TabIndex = 7
        '
        'cbOp1
        '
        Me.cbOp1.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.cbOp1.Items.AddRange(New Object() {"+", "-", "*", "/"})
        Me.cbOp1.Location = New System.Drawing.Point(108, 92)
        Me.cbOp1.Name = "cbOp1"
        Me.cbOp1.Size = New System.Drawing.Size(120, 24)
        Me.cbOp1.TabIndex = 8
        '
        'cbB1
        '
        Me.cbB1.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.cbB1.Items.AddRange(New Object() {"no bands defined"})
        Me.cbB1.Location = New System.Drawing.Point(108, 72)
        Me.cbB1.Name = "cbB1"
        Me.cbB1.Size = New System.Drawing.Size(120, 21)
        Me.cbB1.TabIndex = 9
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label18.Location = New System.Drawing.Point(0, 240)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(128, 16)
        Me.Label18.TabIndex = 10
        Me.Label18.Text = "calculate based on band"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label17.Location = New System.Drawing.Point(0, 212)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(108, 16)
        Me.Label17.TabIndex = 11
        Me.Label17.Text = "B4 = "
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label16.Location = New System.Drawing.Point(0, 192)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(108, 16)
        Me.Label16.TabIndex = 12
        Me.Label16.Text = "op3 = "
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label15.Location = New System.Drawing.Point(0, 172)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(108, 16)
        Me.Label15.TabIndex = 13
        Me.Label15.Text = "B3 = "
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label13.Location = New System.Drawing.Point(0, 116)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(108, 16)
        Me.Label13.TabIndex = 14
        Me.Label13.Text = "B2 = "
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label12.Location = New System.Drawing.Point(0, 96)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(108, 16)
        Me.Label12.TabIndex = 15
        Me.Label12.Text = "op1 = "
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label11.Location = New System.Drawing.Point(0, 76)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(108, 16)
        Me.Label11.TabIndex = 16
        Me.Label11.Text = "B1 = "
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(0, 52)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(228, 20)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "index = (B1 op1 B2) op2 (B3 op3 B4)"
        '
        'Label9
        '
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label9.Location = New System.Drawing.Point(0, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(228, 16)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Select bands for experimental index:"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.lblsubCaption3)
        Me.TabPage3.Controls.Add(Me.cbAverage)
        Me.TabPage3.Controls.Add(Me.cbDerivative)
        Me.TabPage3.Controls.Add(Me.cbIntegral)
        Me.TabPage3.Controls.Add(Me.Label22)
        Me.TabPage3.Controls.Add(Me.Label21)
        Me.TabPage3.Controls.Add(Me.Label20)
        Me.TabPage3.Controls.Add(Me.Label19)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(232, 262)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Page3"
        '
        'lblsubCaption3
        '
        Me.lblsubCaption3.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblsubCaption3.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblsubCaption3.Location = New System.Drawing.Point(0, 0)
        Me.lblsubCaption3.Name = "lblsubCaption3"
        Me.lblsubCaption3.Size = New System.Drawing.Size(220, 20)
        Me.lblsubCaption3.TabIndex = 0
        Me.lblsubCaption3.Text = "Kinetic definitions"
        '
        'cbAverage
        '
        Me.cbAverage.Items.AddRange(New Object() {"no bands defined"})
        Me.cbAverage.Location = New System.Drawing.Point(108, 112)
        Me.cbAverage.Name = "cbAverage"
        Me.cbAverage.Size = New System.Drawing.Size(120, 21)
        Me.cbAverage.TabIndex = 1
        '
        'cbDerivative
        '
        Me.cbDerivative.Items.AddRange(New Object() {"no bands defined"})
        Me.cbDerivative.Location = New System.Drawing.Point(108, 88)
        Me.cbDerivative.Name = "cbDerivative"
        Me.cbDerivative.Size = New System.Drawing.Size(120, 21)
        Me.cbDerivative.TabIndex = 2
        '
        'cbIntegral
        '
        Me.cbIntegral.Items.AddRange(New Object() {"no bands defined"})
        Me.cbIntegral.Location = New System.Drawing.Point(108, 64)
        Me.cbIntegral.Name = "cbIntegral"
        Me.cbIntegral.Size = New System.Drawing.Size(120, 21)
        Me.cbIntegral.TabIndex = 3
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(0, 112)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(104, 20)
        Me.Label22.TabIndex = 4
        Me.Label22.Text = "average index"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(0, 88)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(104, 20)
        Me.Label21.TabIndex = 5
        Me.Label21.Text = "derivative index"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(0, 64)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(104, 20)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "integral index"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label19
        '
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label19.Location = New System.Drawing.Point(0, 44)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(228, 20)
        Me.Label19.TabIndex = 7
        Me.Label19.Text = "Select band for calculation:"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(28, 307)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(135, 307)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'KinTabDlg
        '
        Me.ClientSize = New System.Drawing.Size(239, 367)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.tcKin)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(120, 366)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "KinTabDlg"
        Me.Text = "UniWin"
        Me.tcKin.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cbRatioNum As System.Windows.Forms.ComboBox
    Friend WithEvents cbRationDenum As System.Windows.Forms.ComboBox
    Friend WithEvents cbRatioType As System.Windows.Forms.ComboBox
    Friend WithEvents cbNdX As System.Windows.Forms.ComboBox
    Friend WithEvents cbNdY As System.Windows.Forms.ComboBox
    Friend WithEvents cbNdType As System.Windows.Forms.ComboBox
    Friend WithEvents cbB1 As System.Windows.Forms.ComboBox
    Friend WithEvents cbOp1 As System.Windows.Forms.ComboBox
    Friend WithEvents cbB2 As System.Windows.Forms.ComboBox
    Friend WithEvents cbOp2 As System.Windows.Forms.ComboBox
    Friend WithEvents cbB3 As System.Windows.Forms.ComboBox
    Friend WithEvents cbOp3 As System.Windows.Forms.ComboBox
    Friend WithEvents cbB4 As System.Windows.Forms.ComboBox
    Friend WithEvents cbExperType As System.Windows.Forms.ComboBox
    Friend WithEvents cbIntegral As System.Windows.Forms.ComboBox
    Friend WithEvents cbDerivative As System.Windows.Forms.ComboBox
    Friend WithEvents cbAverage As System.Windows.Forms.ComboBox
    Friend WithEvents lblsubCaption1 As System.Windows.Forms.Label
    Friend WithEvents lblsubCaption2 As System.Windows.Forms.Label
    Friend WithEvents lblsubCaption3 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
