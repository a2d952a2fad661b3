Partial Class frmCareList
    Inherits DevComponents.DotNetBar.OfficeForm

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType5 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType6 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType7 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType8 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType9 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType10 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType11 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType12 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType13 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType14 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType15 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType16 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType17 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType18 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType19 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType20 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType21 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType22 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType23 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType24 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType25 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType26 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType27 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType28 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType29 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType30 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType31 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType32 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType33 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType34 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType35 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType36 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType37 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType38 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType39 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType40 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType41 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType42 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType43 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType44 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCareList))
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.HapCheckBox = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cmbPrint = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.ComboItem1 = New DevComponents.Editors.ComboItem()
        Me.ComboItem2 = New DevComponents.Editors.ComboItem()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX()
        Me.pnlCare = New DevComponents.DotNetBar.PanelEx()
        Me.lblSuname = New DevComponents.DotNetBar.LabelX()
        Me.txtChart = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.chkAll = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.PanelEx2 = New DevComponents.DotNetBar.PanelEx()
        Me.optIb = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.optWe = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX21 = New DevComponents.DotNetBar.LabelX()
        Me.btnStart = New DevComponents.DotNetBar.ButtonX()
        Me.btnPrintSet = New DevComponents.DotNetBar.ButtonX()
        Me.btnPrint = New DevComponents.DotNetBar.ButtonX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.dtpEymd = New DevComponents.Editors.DateTimeAdv.DateTimeInput()
        Me.dtpSymd = New DevComponents.Editors.DateTimeAdv.DateTimeInput()
        Me.cmbSaup = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.sTabCare = New DevComponents.DotNetBar.SuperTabControl()
        Me.SuperTabControlPanel1 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.stiAuth1 = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabControlPanel4 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.stiAuth4 = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabControlPanel3 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.stiAuth3 = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabControlPanel2 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.stiAuth2 = New DevComponents.DotNetBar.SuperTabItem()
        Me.sprCareList = New FarPoint.Win.Spread.FpSpread()
        Me.sprCareList_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.sprCareList_Sheet2 = New FarPoint.Win.Spread.SheetView()
        Me.proBar = New System.Windows.Forms.ProgressBar()
        Me.MenuBar = New DevComponents.DotNetBar.ContextMenuBar()
        Me.mnuCareAuth1 = New DevComponents.DotNetBar.ButtonItem()
        Me.mnuAuthCancel = New DevComponents.DotNetBar.ButtonItem()
        Me.mnuCareAuth2 = New DevComponents.DotNetBar.ButtonItem()
        Me.mnuCancelAuth = New DevComponents.DotNetBar.ButtonItem()
        Me.mnuCareAuth3 = New DevComponents.DotNetBar.ButtonItem()
        Me.mnuReAuth = New DevComponents.DotNetBar.ButtonItem()
        Me.PanelEx3 = New DevComponents.DotNetBar.PanelEx()
        Me.optProcess = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.optUnProcess = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.PanelEx1.SuspendLayout()
        Me.pnlCare.SuspendLayout()
        Me.PanelEx2.SuspendLayout()
        CType(Me.dtpEymd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpSymd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sTabCare, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sTabCare.SuspendLayout()
        CType(Me.sprCareList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprCareList_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprCareList_Sheet2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MenuBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelEx3.SuspendLayout()
        Me.SuspendLayout()
        'PanelEx1
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.PanelEx1.Controls.Add(Me.LabelX2)
        Me.PanelEx1.Controls.Add(Me.PanelEx3)
        Me.PanelEx1.Controls.Add(Me.HapCheckBox)
        Me.PanelEx1.Controls.Add(Me.cmbPrint)
        Me.PanelEx1.Controls.Add(Me.LabelX1)
        Me.PanelEx1.Controls.Add(Me.LabelX6)
        Me.PanelEx1.Controls.Add(Me.pnlCare)
        Me.PanelEx1.Controls.Add(Me.chkAll)
        Me.PanelEx1.Controls.Add(Me.PanelEx2)
        Me.PanelEx1.Controls.Add(Me.LabelX5)
        Me.PanelEx1.Controls.Add(Me.LabelX4)
        Me.PanelEx1.Controls.Add(Me.LabelX21)
        Me.PanelEx1.Controls.Add(Me.btnStart)
        Me.PanelEx1.Controls.Add(Me.btnPrintSet)
        Me.PanelEx1.Controls.Add(Me.btnPrint)
        Me.PanelEx1.Controls.Add(Me.btnExit)
        Me.PanelEx1.Controls.Add(Me.dtpEymd)
        Me.PanelEx1.Controls.Add(Me.dtpSymd)
        Me.PanelEx1.Controls.Add(Me.cmbSaup)
        Me.PanelEx1.DisabledBackColor = System.Drawing.Color.Empty
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(1131, 65)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 21
        'HapCheckBox
        Me.HapCheckBox.AutoSize = True
        Me.HapCheckBox.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.HapCheckBox.Location = New System.Drawing.Point(799, 37)
        Me.HapCheckBox.Name = "HapCheckBox"
        Me.HapCheckBox.Size = New System.Drawing.Size(76, 18)
        Me.HapCheckBox.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.HapCheckBox.TabIndex = 345
        Me.HapCheckBox.Text = "누계표시"
        'cmbPrint
        Me.cmbPrint.DisplayMember = "Text"
        Me.cmbPrint.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbPrint.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.cmbPrint.FormattingEnabled = True
        Me.cmbPrint.ItemHeight = 16
        Me.cmbPrint.Items.AddRange(New Object() {Me.ComboItem1, Me.ComboItem2})
        Me.cmbPrint.Location = New System.Drawing.Point(666, 6)
        Me.cmbPrint.Name = "cmbPrint"
        Me.cmbPrint.Size = New System.Drawing.Size(91, 22)
        Me.cmbPrint.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cmbPrint.TabIndex = 338
        'ComboItem1
        Me.ComboItem1.Text = "서면"
        'ComboItem2
        Me.ComboItem2.Text = "엑셀"
        'LabelX1
        Me.LabelX1.BackColor = System.Drawing.Color.SteelBlue
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelX1.ForeColor = System.Drawing.Color.White
        Me.LabelX1.Location = New System.Drawing.Point(584, 5)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(80, 25)
        Me.LabelX1.Symbol = ChrW(&HF0DA)
        Me.LabelX1.SymbolSize = 10.0!
        Me.LabelX1.TabIndex = 337
        Me.LabelX1.Text = "출력방법"
        'LabelX6
        Me.LabelX6.BackColor = System.Drawing.Color.SteelBlue
        Me.LabelX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX6.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelX6.ForeColor = System.Drawing.Color.White
        Me.LabelX6.Location = New System.Drawing.Point(228, 36)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(80, 25)
        Me.LabelX6.Symbol = ChrW(&HF0DA)
        Me.LabelX6.SymbolSize = 10.0!
        Me.LabelX6.TabIndex = 336
        Me.LabelX6.Text = "조회기간"
        'pnlCare
        Me.pnlCare.CanvasColor = System.Drawing.SystemColors.Control
        Me.pnlCare.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.pnlCare.Controls.Add(Me.lblSuname)
        Me.pnlCare.Controls.Add(Me.txtChart)
        Me.pnlCare.DisabledBackColor = System.Drawing.Color.Empty
        Me.pnlCare.Enabled = False
        Me.pnlCare.Location = New System.Drawing.Point(354, 4)
        Me.pnlCare.Name = "pnlCare"
        Me.pnlCare.Size = New System.Drawing.Size(202, 26)
        Me.pnlCare.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.pnlCare.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.pnlCare.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.pnlCare.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.pnlCare.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.pnlCare.Style.GradientAngle = 90
        Me.pnlCare.TabIndex = 334
        'lblSuname
        Me.lblSuname.BackColor = System.Drawing.Color.Transparent
        Me.lblSuname.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblSuname.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblSuname.Location = New System.Drawing.Point(104, 5)
        Me.lblSuname.Name = "lblSuname"
        Me.lblSuname.Size = New System.Drawing.Size(95, 15)
        Me.lblSuname.TabIndex = 319
        'txtChart
        Me.txtChart.Border.Class = "TextBoxBorder"
        Me.txtChart.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtChart.ButtonCustom.Symbol = ChrW(&HF002)
        Me.txtChart.ButtonCustom.Visible = True
        Me.txtChart.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtChart.Location = New System.Drawing.Point(2, 2)
        Me.txtChart.Name = "txtChart"
        Me.txtChart.PreventEnterBeep = True
        Me.txtChart.Size = New System.Drawing.Size(95, 21)
        Me.txtChart.TabIndex = 318
        'chkAll
        Me.chkAll.AutoSize = True
        Me.chkAll.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkAll.Checked = True
        Me.chkAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAll.CheckValue = "Y"
        Me.chkAll.Location = New System.Drawing.Point(310, 7)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(51, 18)
        Me.chkAll.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.chkAll.TabIndex = 335
        Me.chkAll.Text = "전체"
        'PanelEx2
        Me.PanelEx2.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.PanelEx2.Controls.Add(Me.optIb)
        Me.PanelEx2.Controls.Add(Me.optWe)
        Me.PanelEx2.DisabledBackColor = System.Drawing.Color.Empty
        Me.PanelEx2.Location = New System.Drawing.Point(85, 34)
        Me.PanelEx2.Name = "PanelEx2"
        Me.PanelEx2.Size = New System.Drawing.Size(121, 26)
        Me.PanelEx2.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx2.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx2.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx2.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx2.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx2.Style.GradientAngle = 90
        Me.PanelEx2.TabIndex = 327
        'optIb
        Me.optIb.AutoSize = True
        Me.optIb.BackColor = System.Drawing.Color.Transparent
        Me.optIb.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.optIb.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.optIb.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.optIb.Location = New System.Drawing.Point(3, 4)
        Me.optIb.Name = "optIb"
        Me.optIb.Size = New System.Drawing.Size(51, 18)
        Me.optIb.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.optIb.TabIndex = 317
        Me.optIb.Text = "입원"
        'optWe
        Me.optWe.AutoSize = True
        Me.optWe.BackColor = System.Drawing.Color.Transparent
        Me.optWe.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.optWe.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.optWe.Checked = True
        Me.optWe.CheckState = System.Windows.Forms.CheckState.Checked
        Me.optWe.CheckValue = "Y"
        Me.optWe.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.optWe.Location = New System.Drawing.Point(58, 4)
        Me.optWe.Name = "optWe"
        Me.optWe.Size = New System.Drawing.Size(51, 18)
        Me.optWe.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.optWe.TabIndex = 318
        Me.optWe.Text = "외래"
        'LabelX5
        Me.LabelX5.BackColor = System.Drawing.Color.SteelBlue
        Me.LabelX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX5.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelX5.ForeColor = System.Drawing.Color.White
        Me.LabelX5.Location = New System.Drawing.Point(228, 5)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(80, 25)
        Me.LabelX5.Symbol = ChrW(&HF0DA)
        Me.LabelX5.SymbolSize = 10.0!
        Me.LabelX5.TabIndex = 326
        Me.LabelX5.Text = " 차트번호"
        'LabelX4
        Me.LabelX4.BackColor = System.Drawing.Color.SteelBlue
        Me.LabelX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX4.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelX4.ForeColor = System.Drawing.Color.White
        Me.LabelX4.Location = New System.Drawing.Point(3, 36)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(80, 25)
        Me.LabelX4.Symbol = ChrW(&HF0DA)
        Me.LabelX4.SymbolSize = 10.0!
        Me.LabelX4.TabIndex = 325
        Me.LabelX4.Text = " 외래/입원"
        'LabelX21
        Me.LabelX21.BackColor = System.Drawing.Color.SteelBlue
        Me.LabelX21.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX21.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelX21.ForeColor = System.Drawing.Color.White
        Me.LabelX21.Location = New System.Drawing.Point(3, 5)
        Me.LabelX21.Name = "LabelX21"
        Me.LabelX21.Size = New System.Drawing.Size(80, 25)
        Me.LabelX21.Symbol = ChrW(&HF0DA)
        Me.LabelX21.SymbolSize = 10.0!
        Me.LabelX21.TabIndex = 324
        Me.LabelX21.Text = " 사업자"
        'btnStart
        Me.btnStart.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnStart.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnStart.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.btnStart.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnStart.Location = New System.Drawing.Point(898, 10)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor(8)
        Me.btnStart.Size = New System.Drawing.Size(56, 44)
        Me.btnStart.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnStart.Symbol = ChrW(&HF01D)
        Me.btnStart.SymbolSize = 20.0!
        Me.btnStart.TabIndex = 320
        Me.btnStart.Text = "조회"
        'btnPrintSet
        Me.btnPrintSet.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPrintSet.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnPrintSet.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.btnPrintSet.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnPrintSet.Location = New System.Drawing.Point(1014, 10)
        Me.btnPrintSet.Name = "btnPrintSet"
        Me.btnPrintSet.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor(8)
        Me.btnPrintSet.Size = New System.Drawing.Size(56, 44)
        Me.btnPrintSet.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnPrintSet.Symbol = ChrW(&HF013)
        Me.btnPrintSet.SymbolSize = 20.0!
        Me.btnPrintSet.TabIndex = 322
        Me.btnPrintSet.Text = "설정"
        'btnPrint
        Me.btnPrint.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPrint.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnPrint.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.btnPrint.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnPrint.Location = New System.Drawing.Point(956, 10)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor(8)
        Me.btnPrint.Size = New System.Drawing.Size(56, 44)
        Me.btnPrint.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnPrint.Symbol = ChrW(&HF02F)
        Me.btnPrint.SymbolSize = 20.0!
        Me.btnPrint.TabIndex = 321
        Me.btnPrint.Text = "출력"
        'btnExit
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnExit.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.btnExit.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnExit.Location = New System.Drawing.Point(1072, 10)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor(8)
        Me.btnExit.Size = New System.Drawing.Size(56, 44)
        Me.btnExit.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnExit.Symbol = ChrW(&HF011)
        Me.btnExit.SymbolColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnExit.SymbolSize = 20.0!
        Me.btnExit.TabIndex = 323
        Me.btnExit.Text = "종료"
        'dtpEymd
        Me.dtpEymd.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.dtpEymd.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.dtpEymd.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown
        Me.dtpEymd.ButtonDropDown.Visible = True
        Me.dtpEymd.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.dtpEymd.InputHorizontalAlignment = DevComponents.Editors.eHorizontalAlignment.Left
        Me.dtpEymd.IsPopupCalendarOpen = False
        Me.dtpEymd.Location = New System.Drawing.Point(436, 38)
        Me.dtpEymd.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.dtpEymd.MonthCalendar.CalendarDimensions = New System.Drawing.Size(1, 1)
        Me.dtpEymd.MonthCalendar.ClearButtonVisible = True
        Me.dtpEymd.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
        Me.dtpEymd.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90
        Me.dtpEymd.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.dtpEymd.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.dtpEymd.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.dtpEymd.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1
        Me.dtpEymd.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.dtpEymd.MonthCalendar.DisplayMonth = New Date(2016, 12, 1, 0, 0, 0, 0)
        Me.dtpEymd.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.dtpEymd.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90
        Me.dtpEymd.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.dtpEymd.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.dtpEymd.MonthCalendar.TodayButtonVisible = True
        Me.dtpEymd.Name = "dtpEymd"
        Me.dtpEymd.Size = New System.Drawing.Size(121, 21)
        Me.dtpEymd.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.dtpEymd.TabIndex = 319
        Me.dtpEymd.Value = New Date(2016, 12, 20, 14, 47, 17, 0)
        'dtpSymd
        Me.dtpSymd.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.dtpSymd.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.dtpSymd.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown
        Me.dtpSymd.ButtonDropDown.Visible = True
        Me.dtpSymd.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.dtpSymd.InputHorizontalAlignment = DevComponents.Editors.eHorizontalAlignment.Left
        Me.dtpSymd.IsPopupCalendarOpen = False
        Me.dtpSymd.Location = New System.Drawing.Point(311, 38)
        Me.dtpSymd.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.dtpSymd.MonthCalendar.CalendarDimensions = New System.Drawing.Size(1, 1)
        Me.dtpSymd.MonthCalendar.ClearButtonVisible = True
        Me.dtpSymd.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
        Me.dtpSymd.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90
        Me.dtpSymd.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.dtpSymd.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.dtpSymd.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.dtpSymd.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1
        Me.dtpSymd.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.dtpSymd.MonthCalendar.DisplayMonth = New Date(2016, 12, 1, 0, 0, 0, 0)
        Me.dtpSymd.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.dtpSymd.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90
        Me.dtpSymd.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.dtpSymd.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.dtpSymd.MonthCalendar.TodayButtonVisible = True
        Me.dtpSymd.Name = "dtpSymd"
        Me.dtpSymd.Size = New System.Drawing.Size(121, 21)
        Me.dtpSymd.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.dtpSymd.TabIndex = 318
        Me.dtpSymd.Value = New Date(2016, 12, 20, 14, 47, 17, 0)
        'cmbSaup
        Me.cmbSaup.DisplayMember = "Text"
        Me.cmbSaup.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbSaup.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.cmbSaup.FormattingEnabled = True
        Me.cmbSaup.ItemHeight = 16
        Me.cmbSaup.Location = New System.Drawing.Point(85, 6)
        Me.cmbSaup.Name = "cmbSaup"
        Me.cmbSaup.Size = New System.Drawing.Size(121, 22)
        Me.cmbSaup.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cmbSaup.TabIndex = 311
        'sTabCare
        Me.sTabCare.ControlBox.CloseBox.Name = ""
        Me.sTabCare.ControlBox.MenuBox.Name = ""
        Me.sTabCare.ControlBox.Name = ""
        Me.sTabCare.ControlBox.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.sTabCare.ControlBox.MenuBox, Me.sTabCare.ControlBox.CloseBox})
        Me.sTabCare.Controls.Add(Me.SuperTabControlPanel1)
        Me.sTabCare.Controls.Add(Me.SuperTabControlPanel4)
        Me.sTabCare.Controls.Add(Me.SuperTabControlPanel3)
        Me.sTabCare.Controls.Add(Me.SuperTabControlPanel2)
        Me.sTabCare.Dock = System.Windows.Forms.DockStyle.Top
        Me.sTabCare.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.sTabCare.Location = New System.Drawing.Point(0, 65)
        Me.sTabCare.Name = "sTabCare"
        Me.sTabCare.ReorderTabsEnabled = True
        Me.sTabCare.SelectedTabFont = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Bold)
        Me.sTabCare.SelectedTabIndex = 0
        Me.sTabCare.Size = New System.Drawing.Size(1131, 27)
        Me.sTabCare.TabFont = New System.Drawing.Font("돋움", 9.0!)
        Me.sTabCare.TabIndex = 25
        Me.sTabCare.TabLayoutType = DevComponents.DotNetBar.eSuperTabLayoutType.SingleLineFit
        Me.sTabCare.Tabs.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.stiAuth1, Me.stiAuth2, Me.stiAuth3, Me.stiAuth4})
        Me.sTabCare.TabStyle = DevComponents.DotNetBar.eSuperTabStyle.Office2010BackstageBlue
        Me.sTabCare.Text = "SuperTabControl1"
        Me.sTabCare.TextAlignment = DevComponents.DotNetBar.eItemAlignment.Far
        'SuperTabControlPanel1
        Me.SuperTabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel1.Location = New System.Drawing.Point(0, 28)
        Me.SuperTabControlPanel1.Name = "SuperTabControlPanel1"
        Me.SuperTabControlPanel1.Size = New System.Drawing.Size(1131, 0)
        Me.SuperTabControlPanel1.TabIndex = 1
        Me.SuperTabControlPanel1.TabItem = Me.stiAuth1
        'stiAuth1
        Me.stiAuth1.AttachedControl = Me.SuperTabControlPanel1
        Me.stiAuth1.GlobalItem = False
        Me.stiAuth1.Name = "stiAuth1"
        Me.stiAuth1.Text = "승인리스트"
        'SuperTabControlPanel4
        Me.SuperTabControlPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel4.Location = New System.Drawing.Point(0, 28)
        Me.SuperTabControlPanel4.Name = "SuperTabControlPanel4"
        Me.SuperTabControlPanel4.Size = New System.Drawing.Size(1131, 0)
        Me.SuperTabControlPanel4.TabIndex = 0
        Me.SuperTabControlPanel4.TabItem = Me.stiAuth4
        'stiAuth4
        Me.stiAuth4.AttachedControl = Me.SuperTabControlPanel4
        Me.stiAuth4.GlobalItem = False
        Me.stiAuth4.Name = "stiAuth4"
        Me.stiAuth4.Text = "취소승인리스트"
        'SuperTabControlPanel3
        Me.SuperTabControlPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel3.Location = New System.Drawing.Point(0, 28)
        Me.SuperTabControlPanel3.Name = "SuperTabControlPanel3"
        Me.SuperTabControlPanel3.Size = New System.Drawing.Size(1131, 0)
        Me.SuperTabControlPanel3.TabIndex = 0
        Me.SuperTabControlPanel3.TabItem = Me.stiAuth3
        'stiAuth3
        Me.stiAuth3.AttachedControl = Me.SuperTabControlPanel3
        Me.stiAuth3.GlobalItem = False
        Me.stiAuth3.Name = "stiAuth3"
        Me.stiAuth3.Text = "취소대기리스트"
        'SuperTabControlPanel2
        Me.SuperTabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel2.Location = New System.Drawing.Point(0, 28)
        Me.SuperTabControlPanel2.Name = "SuperTabControlPanel2"
        Me.SuperTabControlPanel2.Size = New System.Drawing.Size(1131, 0)
        Me.SuperTabControlPanel2.TabIndex = 0
        Me.SuperTabControlPanel2.TabItem = Me.stiAuth2
        'stiAuth2
        Me.stiAuth2.AttachedControl = Me.SuperTabControlPanel2
        Me.stiAuth2.GlobalItem = False
        Me.stiAuth2.Name = "stiAuth2"
        Me.stiAuth2.Text = "승인장애리스트"
        'sprCareList
        Me.sprCareList.AccessibleDescription = "sprCareList, 외래, Row 0, Column 0, "
        Me.sprCareList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sprCareList.Location = New System.Drawing.Point(0, 92)
        Me.sprCareList.Name = "sprCareList"
        Me.sprCareList.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprCareList_Sheet1, Me.sprCareList_Sheet2})
        Me.sprCareList.Size = New System.Drawing.Size(1131, 489)
        Me.sprCareList.TabIndex = 26
        Me.sprCareList.TabStripInsertTab = False
        Me.sprCareList.TabStripRatio = 0.216624685138539R
        Me.sprCareList.SetViewportLeftColumn(0, 0, 4)
        Me.sprCareList.SetViewportTopRow(0, 0, 2)
        Me.sprCareList.SetActiveViewport(0, -1, -1)
        Me.sprCareList.SetViewportLeftColumn(1, 0, 5)
        Me.sprCareList.SetActiveViewport(1, 0, -1)
        'sprCareList_Sheet1
        Me.sprCareList_Sheet1.Reset()
        Me.sprCareList_Sheet1.SheetName = "외래"
        Me.sprCareList_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.sprCareList_Sheet1.ColumnCount = 25
        Me.sprCareList_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("CustomSkin2", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(222, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(107, Byte), Integer)), System.Drawing.Color.Black, System.Drawing.Color.White, System.Drawing.Color.Yellow, System.Drawing.Color.White, System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(254, Byte), Integer), CType(CType(250, Byte), Integer)), True, True, True, True, True, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.sprCareList_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.sprCareList_Sheet1.ColumnFooter.DefaultStyle.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold)
        Me.sprCareList_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.White
        Me.sprCareList_Sheet1.ColumnFooter.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCareList_Sheet1.ColumnFooter.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCareList_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.sprCareList_Sheet1.ColumnFooter.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCareList_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.sprCareList_Sheet1.ColumnFooterSheetCornerStyle.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold)
        Me.sprCareList_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.White
        Me.sprCareList_Sheet1.ColumnFooterSheetCornerStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCareList_Sheet1.ColumnFooterSheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCareList_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.sprCareList_Sheet1.ColumnFooterSheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCareList_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "진료일자"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "차트번호"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "수진자명"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "종별"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "주민번호"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "진료확인번호"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "장애시진료확인번호"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "본인부담구분"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "의뢰여부"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "진료일수"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "투약일수"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 11).Value = "본인부담"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 12).Value = "청구액"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 13).Value = "생활유지비청구액"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 14).Value = "산전지원청구액"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 15).Value = "비급여총액"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 16).Value = "주상병코드"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 17).Value = "처방전교부번호"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 18).Value = "승인일시"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 19).Value = "Auto"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 20).Value = "사업"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 21).Value = "외입"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 22).Value = "유형"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 23).Value = "진찰"
        Me.sprCareList_Sheet1.ColumnHeader.Cells.Get(0, 24).Value = "진료일자"
        Me.sprCareList_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.sprCareList_Sheet1.ColumnHeader.DefaultStyle.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold)
        Me.sprCareList_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.sprCareList_Sheet1.ColumnHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCareList_Sheet1.ColumnHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCareList_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.sprCareList_Sheet1.ColumnHeader.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCareList_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet1.ColumnHeader.Rows.Get(0).Height = 30.0!
        sprCareList_Sheet1.Columns.Get(0).CellType = TextCellType1
        sprCareList_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        sprCareList_Sheet1.Columns.Get(0).Label = "진료일자"
        sprCareList_Sheet1.Columns.Get(0).Locked = True
        sprCareList_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(0).Width = 70.0!
        sprCareList_Sheet1.Columns.Get(1).CellType = TextCellType2
        sprCareList_Sheet1.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        sprCareList_Sheet1.Columns.Get(1).Label = "차트번호"
        sprCareList_Sheet1.Columns.Get(1).Locked = True
        sprCareList_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(2).CellType = TextCellType3
        sprCareList_Sheet1.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        sprCareList_Sheet1.Columns.Get(2).Label = "수진자명"
        sprCareList_Sheet1.Columns.Get(2).Locked = True
        sprCareList_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(3).CellType = TextCellType4
        sprCareList_Sheet1.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        sprCareList_Sheet1.Columns.Get(3).Label = "종별"
        sprCareList_Sheet1.Columns.Get(3).Locked = True
        sprCareList_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(3).Width = 67.0!
        sprCareList_Sheet1.Columns.Get(4).CellType = TextCellType5
        sprCareList_Sheet1.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        sprCareList_Sheet1.Columns.Get(4).Label = "주민번호"
        sprCareList_Sheet1.Columns.Get(4).Locked = True
        sprCareList_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(4).Width = 105.0!
        sprCareList_Sheet1.Columns.Get(5).CellType = TextCellType6
        sprCareList_Sheet1.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        sprCareList_Sheet1.Columns.Get(5).Label = "진료확인번호"
        sprCareList_Sheet1.Columns.Get(5).Locked = True
        sprCareList_Sheet1.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(5).Width = 170.0!
        sprCareList_Sheet1.Columns.Get(6).CellType = TextCellType7
        sprCareList_Sheet1.Columns.Get(6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        sprCareList_Sheet1.Columns.Get(6).Label = "장애시진료확인번호"
        sprCareList_Sheet1.Columns.Get(6).Locked = True
        sprCareList_Sheet1.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(6).Width = 170.0!
        sprCareList_Sheet1.Columns.Get(7).CellType = TextCellType8
        sprCareList_Sheet1.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        sprCareList_Sheet1.Columns.Get(7).Label = "본인부담구분"
        sprCareList_Sheet1.Columns.Get(7).Locked = True
        sprCareList_Sheet1.Columns.Get(7).Tag = ""
        sprCareList_Sheet1.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(7).Width = 58.0!
        sprCareList_Sheet1.Columns.Get(8).CellType = TextCellType9
        sprCareList_Sheet1.Columns.Get(8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        sprCareList_Sheet1.Columns.Get(8).Label = "의뢰여부"
        sprCareList_Sheet1.Columns.Get(8).Locked = True
        sprCareList_Sheet1.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(8).Width = 41.0!
        sprCareList_Sheet1.Columns.Get(9).CellType = TextCellType10
        sprCareList_Sheet1.Columns.Get(9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        sprCareList_Sheet1.Columns.Get(9).Label = "진료일수"
        sprCareList_Sheet1.Columns.Get(9).Locked = True
        sprCareList_Sheet1.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(9).Width = 41.0!
        sprCareList_Sheet1.Columns.Get(10).CellType = TextCellType11
        sprCareList_Sheet1.Columns.Get(10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        sprCareList_Sheet1.Columns.Get(10).Label = "투약일수"
        sprCareList_Sheet1.Columns.Get(10).Locked = True
        sprCareList_Sheet1.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(10).Width = 41.0!
        sprCareList_Sheet1.Columns.Get(11).CellType = TextCellType12
        sprCareList_Sheet1.Columns.Get(11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        sprCareList_Sheet1.Columns.Get(11).Label = "본인부담"
        sprCareList_Sheet1.Columns.Get(11).Locked = True
        sprCareList_Sheet1.Columns.Get(11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(11).Width = 80.0!
        sprCareList_Sheet1.Columns.Get(12).CellType = TextCellType13
        sprCareList_Sheet1.Columns.Get(12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        sprCareList_Sheet1.Columns.Get(12).Label = "청구액"
        sprCareList_Sheet1.Columns.Get(12).Locked = True
        sprCareList_Sheet1.Columns.Get(12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(12).Width = 80.0!
        sprCareList_Sheet1.Columns.Get(13).CellType = TextCellType14
        sprCareList_Sheet1.Columns.Get(13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        sprCareList_Sheet1.Columns.Get(13).Label = "생활유지비청구액"
        sprCareList_Sheet1.Columns.Get(13).Locked = True
        sprCareList_Sheet1.Columns.Get(13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(13).Width = 75.0!
        sprCareList_Sheet1.Columns.Get(14).CellType = TextCellType15
        sprCareList_Sheet1.Columns.Get(14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        sprCareList_Sheet1.Columns.Get(14).Label = "산전지원청구액"
        sprCareList_Sheet1.Columns.Get(14).Locked = True
        sprCareList_Sheet1.Columns.Get(14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(15).CellType = TextCellType16
        sprCareList_Sheet1.Columns.Get(15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        sprCareList_Sheet1.Columns.Get(15).Label = "비급여총액"
        sprCareList_Sheet1.Columns.Get(15).Locked = True
        sprCareList_Sheet1.Columns.Get(15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(15).Width = 73.0!
        sprCareList_Sheet1.Columns.Get(16).CellType = TextCellType17
        sprCareList_Sheet1.Columns.Get(16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        sprCareList_Sheet1.Columns.Get(16).Label = "주상병코드"
        sprCareList_Sheet1.Columns.Get(16).Locked = True
        sprCareList_Sheet1.Columns.Get(16).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(16).Width = 71.0!
        sprCareList_Sheet1.Columns.Get(17).CellType = TextCellType18
        sprCareList_Sheet1.Columns.Get(17).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        sprCareList_Sheet1.Columns.Get(17).Label = "처방전교부번호"
        sprCareList_Sheet1.Columns.Get(17).Locked = True
        sprCareList_Sheet1.Columns.Get(17).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(17).Width = 110.0!
        sprCareList_Sheet1.Columns.Get(18).CellType = TextCellType19
        sprCareList_Sheet1.Columns.Get(18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        sprCareList_Sheet1.Columns.Get(18).Label = "승인일시"
        sprCareList_Sheet1.Columns.Get(18).Locked = True
        sprCareList_Sheet1.Columns.Get(18).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(18).Width = 135.0!
        sprCareList_Sheet1.Columns.Get(19).CellType = TextCellType20
        sprCareList_Sheet1.Columns.Get(19).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        sprCareList_Sheet1.Columns.Get(19).Label = "Auto"
        sprCareList_Sheet1.Columns.Get(19).Locked = True
        sprCareList_Sheet1.Columns.Get(19).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(19).Visible = False
        sprCareList_Sheet1.Columns.Get(20).CellType = TextCellType21
        sprCareList_Sheet1.Columns.Get(20).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        sprCareList_Sheet1.Columns.Get(20).Label = "사업"
        sprCareList_Sheet1.Columns.Get(20).Locked = True
        sprCareList_Sheet1.Columns.Get(20).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(20).Visible = False
        sprCareList_Sheet1.Columns.Get(20).Width = 35.0!
        sprCareList_Sheet1.Columns.Get(21).CellType = TextCellType22
        sprCareList_Sheet1.Columns.Get(21).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        sprCareList_Sheet1.Columns.Get(21).Label = "외입"
        sprCareList_Sheet1.Columns.Get(21).Locked = True
        sprCareList_Sheet1.Columns.Get(21).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(21).Visible = False
        sprCareList_Sheet1.Columns.Get(21).Width = 35.0!
        sprCareList_Sheet1.Columns.Get(22).CellType = TextCellType23
        sprCareList_Sheet1.Columns.Get(22).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        sprCareList_Sheet1.Columns.Get(22).Label = "유형"
        sprCareList_Sheet1.Columns.Get(22).Locked = True
        sprCareList_Sheet1.Columns.Get(22).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(22).Visible = False
        sprCareList_Sheet1.Columns.Get(22).Width = 35.0!
        sprCareList_Sheet1.Columns.Get(23).CellType = TextCellType24
        sprCareList_Sheet1.Columns.Get(23).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        sprCareList_Sheet1.Columns.Get(23).Label = "진찰"
        sprCareList_Sheet1.Columns.Get(23).Locked = True
        sprCareList_Sheet1.Columns.Get(23).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet1.Columns.Get(23).Width = 35.0!
        sprCareList_Sheet1.Columns.Get(24).Label = "진료일자"
        sprCareList_Sheet1.Columns.Get(24).Visible = False
        Me.sprCareList_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.sprCareList_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.sprCareList_Sheet1.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCareList_Sheet1.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCareList_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.sprCareList_Sheet1.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCareList_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.sprCareList_Sheet1.FilterBar.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCareList_Sheet1.FilterBar.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCareList_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.sprCareList_Sheet1.FilterBar.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCareList_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.sprCareList_Sheet1.FilterBarHeaderStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCareList_Sheet1.FilterBarHeaderStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCareList_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.sprCareList_Sheet1.FilterBarHeaderStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCareList_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet1.FrozenColumnCount = 4
        Me.sprCareList_Sheet1.FrozenRowCount = 2
        Me.sprCareList_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.sprCareList_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.sprCareList_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.sprCareList_Sheet1.RowHeader.DefaultStyle.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold)
        Me.sprCareList_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.sprCareList_Sheet1.RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCareList_Sheet1.RowHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCareList_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.sprCareList_Sheet1.RowHeader.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCareList_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet1.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
        Me.sprCareList_Sheet1.SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Row
        Me.sprCareList_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.sprCareList_Sheet1.SheetCornerStyle.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold)
        Me.sprCareList_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.sprCareList_Sheet1.SheetCornerStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCareList_Sheet1.SheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCareList_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.sprCareList_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCareList_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        'sprCareList_Sheet2
        Me.sprCareList_Sheet2.Reset()
        Me.sprCareList_Sheet2.SheetName = "입원"
        Me.sprCareList_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.sprCareList_Sheet2.ColumnCount = 24
        Me.sprCareList_Sheet2.ActiveColumnIndex = 4
        Me.sprCareList_Sheet2.ActiveRowIndex = 3
        Me.sprCareList_Sheet2.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("CustomSkin5", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(154, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(153, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(237, Byte), Integer)), False, False, False, True, True, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.sprCareList_Sheet2.Cells.Get(22, 11).ForeColor = System.Drawing.Color.Black
        Me.sprCareList_Sheet2.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet2.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.sprCareList_Sheet2.ColumnFooter.DefaultStyle.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold)
        Me.sprCareList_Sheet2.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.White
        Me.sprCareList_Sheet2.ColumnFooter.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCareList_Sheet2.ColumnFooter.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCareList_Sheet2.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.sprCareList_Sheet2.ColumnFooter.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCareList_Sheet2.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet2.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet2.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.sprCareList_Sheet2.ColumnFooterSheetCornerStyle.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold)
        Me.sprCareList_Sheet2.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.White
        Me.sprCareList_Sheet2.ColumnFooterSheetCornerStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCareList_Sheet2.ColumnFooterSheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCareList_Sheet2.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.sprCareList_Sheet2.ColumnFooterSheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCareList_Sheet2.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 0).Value = "차트번호"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 1).Value = "수진자명"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 2).Value = "입원일자"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 3).Value = "시작일자"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 4).Value = "종료일자"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 5).Value = "종별"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 6).Value = "과목"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 7).Value = "자보"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 8).Value = "구분"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 9).Value = "주민번호"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 10).Value = "진료확인번호"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 11).Value = "장애시진료확인번호"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 12).Value = "진료일수"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 13).Value = "투약일수"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 14).Value = "본인부담"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 15).Value = "청구액"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 16).Value = "산전지원청구액"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 17).Value = "비급여총액"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 18).Value = "주상병코드"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 19).Value = "승인일시"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 20).Value = "Auto"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 21).Value = "사업"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 22).Value = "외입"
        Me.sprCareList_Sheet2.ColumnHeader.Cells.Get(0, 23).Value = "유형"
        Me.sprCareList_Sheet2.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet2.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.sprCareList_Sheet2.ColumnHeader.DefaultStyle.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold)
        Me.sprCareList_Sheet2.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.White
        Me.sprCareList_Sheet2.ColumnHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCareList_Sheet2.ColumnHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCareList_Sheet2.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.sprCareList_Sheet2.ColumnHeader.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCareList_Sheet2.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet2.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet2.ColumnHeader.Rows.Get(0).Height = 30.0!
        sprCareList_Sheet2.Columns.Get(0).CellType = TextCellType25
        sprCareList_Sheet2.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        sprCareList_Sheet2.Columns.Get(0).Label = "차트번호"
        sprCareList_Sheet2.Columns.Get(0).Locked = True
        sprCareList_Sheet2.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(1).CellType = TextCellType26
        sprCareList_Sheet2.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        sprCareList_Sheet2.Columns.Get(1).Label = "수진자명"
        sprCareList_Sheet2.Columns.Get(1).Locked = True
        sprCareList_Sheet2.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(2).CellType = TextCellType27
        sprCareList_Sheet2.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        sprCareList_Sheet2.Columns.Get(2).Label = "입원일자"
        sprCareList_Sheet2.Columns.Get(2).Locked = True
        sprCareList_Sheet2.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(2).Width = 70.0!
        sprCareList_Sheet2.Columns.Get(3).CellType = TextCellType28
        sprCareList_Sheet2.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        sprCareList_Sheet2.Columns.Get(3).Label = "시작일자"
        sprCareList_Sheet2.Columns.Get(3).Locked = True
        sprCareList_Sheet2.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(3).Width = 70.0!
        sprCareList_Sheet2.Columns.Get(4).CellType = TextCellType29
        sprCareList_Sheet2.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        sprCareList_Sheet2.Columns.Get(4).Label = "종료일자"
        sprCareList_Sheet2.Columns.Get(4).Locked = True
        sprCareList_Sheet2.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(4).Width = 70.0!
        sprCareList_Sheet2.Columns.Get(5).CellType = TextCellType30
        sprCareList_Sheet2.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        sprCareList_Sheet2.Columns.Get(5).Label = "종별"
        sprCareList_Sheet2.Columns.Get(5).Locked = True
        sprCareList_Sheet2.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(5).Width = 66.0!
        sprCareList_Sheet2.Columns.Get(6).CellType = TextCellType31
        sprCareList_Sheet2.Columns.Get(6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        sprCareList_Sheet2.Columns.Get(6).Label = "과목"
        sprCareList_Sheet2.Columns.Get(6).Locked = True
        sprCareList_Sheet2.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(6).Width = 100.0!
        sprCareList_Sheet2.Columns.Get(7).CellType = TextCellType32
        sprCareList_Sheet2.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        sprCareList_Sheet2.Columns.Get(7).Label = "자보"
        sprCareList_Sheet2.Columns.Get(7).Locked = True
        sprCareList_Sheet2.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(7).Width = 40.0!
        sprCareList_Sheet2.Columns.Get(8).CellType = TextCellType33
        sprCareList_Sheet2.Columns.Get(8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        sprCareList_Sheet2.Columns.Get(8).Label = "구분"
        sprCareList_Sheet2.Columns.Get(8).Locked = True
        sprCareList_Sheet2.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(8).Width = 40.0!
        sprCareList_Sheet2.Columns.Get(9).CellType = TextCellType34
        sprCareList_Sheet2.Columns.Get(9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        sprCareList_Sheet2.Columns.Get(9).Label = "주민번호"
        sprCareList_Sheet2.Columns.Get(9).Locked = True
        sprCareList_Sheet2.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(9).Width = 105.0!
        sprCareList_Sheet2.Columns.Get(10).CellType = TextCellType35
        sprCareList_Sheet2.Columns.Get(10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        sprCareList_Sheet2.Columns.Get(10).Label = "진료확인번호"
        sprCareList_Sheet2.Columns.Get(10).Locked = True
        sprCareList_Sheet2.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(10).Width = 170.0!
        sprCareList_Sheet2.Columns.Get(11).CellType = TextCellType36
        sprCareList_Sheet2.Columns.Get(11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        sprCareList_Sheet2.Columns.Get(11).Label = "장애시진료확인번호"
        sprCareList_Sheet2.Columns.Get(11).Locked = True
        sprCareList_Sheet2.Columns.Get(11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(11).Width = 170.0!
        sprCareList_Sheet2.Columns.Get(12).CellType = TextCellType37
        sprCareList_Sheet2.Columns.Get(12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        sprCareList_Sheet2.Columns.Get(12).Label = "진료일수"
        sprCareList_Sheet2.Columns.Get(12).Locked = True
        sprCareList_Sheet2.Columns.Get(12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(12).Width = 41.0!
        sprCareList_Sheet2.Columns.Get(13).CellType = TextCellType38
        sprCareList_Sheet2.Columns.Get(13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        sprCareList_Sheet2.Columns.Get(13).Label = "투약일수"
        sprCareList_Sheet2.Columns.Get(13).Locked = True
        sprCareList_Sheet2.Columns.Get(13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(13).Width = 41.0!
        sprCareList_Sheet2.Columns.Get(14).CellType = TextCellType39
        sprCareList_Sheet2.Columns.Get(14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        sprCareList_Sheet2.Columns.Get(14).Label = "본인부담"
        sprCareList_Sheet2.Columns.Get(14).Locked = True
        sprCareList_Sheet2.Columns.Get(14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(14).Width = 80.0!
        sprCareList_Sheet2.Columns.Get(15).CellType = TextCellType40
        sprCareList_Sheet2.Columns.Get(15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        sprCareList_Sheet2.Columns.Get(15).Label = "청구액"
        sprCareList_Sheet2.Columns.Get(15).Locked = True
        sprCareList_Sheet2.Columns.Get(15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(15).Width = 80.0!
        sprCareList_Sheet2.Columns.Get(16).CellType = TextCellType41
        sprCareList_Sheet2.Columns.Get(16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        sprCareList_Sheet2.Columns.Get(16).Label = "산전지원청구액"
        sprCareList_Sheet2.Columns.Get(16).Locked = True
        sprCareList_Sheet2.Columns.Get(16).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(17).CellType = TextCellType42
        sprCareList_Sheet2.Columns.Get(17).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        sprCareList_Sheet2.Columns.Get(17).Label = "비급여총액"
        sprCareList_Sheet2.Columns.Get(17).Locked = True
        sprCareList_Sheet2.Columns.Get(17).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(17).Width = 73.0!
        sprCareList_Sheet2.Columns.Get(18).CellType = TextCellType43
        sprCareList_Sheet2.Columns.Get(18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        sprCareList_Sheet2.Columns.Get(18).Label = "주상병코드"
        sprCareList_Sheet2.Columns.Get(18).Locked = True
        sprCareList_Sheet2.Columns.Get(18).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(18).Width = 75.0!
        sprCareList_Sheet2.Columns.Get(19).CellType = TextCellType44
        sprCareList_Sheet2.Columns.Get(19).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        sprCareList_Sheet2.Columns.Get(19).Label = "승인일시"
        sprCareList_Sheet2.Columns.Get(19).Locked = True
        sprCareList_Sheet2.Columns.Get(19).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(19).Width = 135.0!
        sprCareList_Sheet2.Columns.Get(20).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        sprCareList_Sheet2.Columns.Get(20).Label = "Auto"
        sprCareList_Sheet2.Columns.Get(20).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(20).Visible = False
        sprCareList_Sheet2.Columns.Get(21).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        sprCareList_Sheet2.Columns.Get(21).Label = "사업"
        sprCareList_Sheet2.Columns.Get(21).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(21).Visible = False
        sprCareList_Sheet2.Columns.Get(21).Width = 35.0!
        sprCareList_Sheet2.Columns.Get(22).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        sprCareList_Sheet2.Columns.Get(22).Label = "외입"
        sprCareList_Sheet2.Columns.Get(22).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(22).Visible = False
        sprCareList_Sheet2.Columns.Get(22).Width = 35.0!
        sprCareList_Sheet2.Columns.Get(23).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        sprCareList_Sheet2.Columns.Get(23).Label = "유형"
        sprCareList_Sheet2.Columns.Get(23).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        sprCareList_Sheet2.Columns.Get(23).Visible = False
        sprCareList_Sheet2.Columns.Get(23).Width = 35.0!
        Me.sprCareList_Sheet2.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.sprCareList_Sheet2.DefaultStyle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.sprCareList_Sheet2.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCareList_Sheet2.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCareList_Sheet2.DefaultStyle.Parent = "DataAreaDefault"
        Me.sprCareList_Sheet2.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCareList_Sheet2.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.sprCareList_Sheet2.FilterBar.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCareList_Sheet2.FilterBar.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCareList_Sheet2.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.sprCareList_Sheet2.FilterBar.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCareList_Sheet2.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet2.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.sprCareList_Sheet2.FilterBarHeaderStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCareList_Sheet2.FilterBarHeaderStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCareList_Sheet2.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.sprCareList_Sheet2.FilterBarHeaderStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCareList_Sheet2.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet2.FrozenColumnCount = 5
        Me.sprCareList_Sheet2.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.sprCareList_Sheet2.RowHeader.Columns.Default.Resizable = False
        Me.sprCareList_Sheet2.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet2.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.sprCareList_Sheet2.RowHeader.DefaultStyle.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold)
        Me.sprCareList_Sheet2.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.White
        Me.sprCareList_Sheet2.RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCareList_Sheet2.RowHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCareList_Sheet2.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.sprCareList_Sheet2.RowHeader.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCareList_Sheet2.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet2.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet2.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
        Me.sprCareList_Sheet2.SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Row
        Me.sprCareList_Sheet2.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.sprCareList_Sheet2.SheetCornerStyle.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold)
        Me.sprCareList_Sheet2.SheetCornerStyle.ForeColor = System.Drawing.Color.White
        Me.sprCareList_Sheet2.SheetCornerStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCareList_Sheet2.SheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCareList_Sheet2.SheetCornerStyle.Parent = "HeaderDefault"
        Me.sprCareList_Sheet2.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCareList_Sheet2.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCareList_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        'proBar
        Me.proBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.proBar.Location = New System.Drawing.Point(0, 581)
        Me.proBar.Name = "proBar"
        Me.proBar.Size = New System.Drawing.Size(1131, 18)
        Me.proBar.TabIndex = 117
        'MenuBar
        Me.MenuBar.AntiAlias = True
        Me.MenuBar.Font = New System.Drawing.Font("돋움", 9.0!)
        Me.MenuBar.IsMaximized = False
        Me.MenuBar.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuCareAuth1, Me.mnuCareAuth2, Me.mnuCareAuth3})
        Me.MenuBar.Location = New System.Drawing.Point(303, 287)
        Me.MenuBar.Name = "MenuBar"
        Me.MenuBar.Size = New System.Drawing.Size(524, 25)
        Me.MenuBar.Stretch = True
        Me.MenuBar.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.MenuBar.TabIndex = 121
        Me.MenuBar.TabStop = False
        Me.MenuBar.Text = "ContextMenuBar1"
        'mnuCareAuth1
        Me.mnuCareAuth1.AutoExpandOnClick = True
        Me.mnuCareAuth1.Name = "mnuCareAuth1"
        Me.mnuCareAuth1.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuAuthCancel})
        Me.mnuCareAuth1.Text = "의료급여승인취소"
        'mnuAuthCancel
        Me.mnuAuthCancel.Name = "mnuAuthCancel"
        Me.mnuAuthCancel.Text = "승인취소"
        'mnuCareAuth2
        Me.mnuCareAuth2.AutoExpandOnClick = True
        Me.mnuCareAuth2.Name = "mnuCareAuth2"
        Me.mnuCareAuth2.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuCancelAuth})
        Me.mnuCareAuth2.Text = "의료급여취소승인"
        'mnuCancelAuth
        Me.mnuCancelAuth.Name = "mnuCancelAuth"
        Me.mnuCancelAuth.Text = "취소승인"
        'mnuCareAuth3
        Me.mnuCareAuth3.AutoExpandOnClick = True
        Me.mnuCareAuth3.Name = "mnuCareAuth3"
        Me.mnuCareAuth3.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuReAuth})
        Me.mnuCareAuth3.Text = "의료급여재승인"
        'mnuReAuth
        Me.mnuReAuth.Name = "mnuReAuth"
        Me.mnuReAuth.Text = "재승인"
        'PanelEx3
        Me.PanelEx3.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx3.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.PanelEx3.Controls.Add(Me.optProcess)
        Me.PanelEx3.Controls.Add(Me.optUnProcess)
        Me.PanelEx3.DisabledBackColor = System.Drawing.Color.Empty
        Me.PanelEx3.Location = New System.Drawing.Point(666, 33)
        Me.PanelEx3.Name = "PanelEx3"
        Me.PanelEx3.Size = New System.Drawing.Size(125, 27)
        Me.PanelEx3.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx3.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx3.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx3.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx3.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx3.Style.GradientAngle = 90
        Me.PanelEx3.TabIndex = 355
        'optProcess
        Me.optProcess.AutoSize = True
        Me.optProcess.BackColor = System.Drawing.Color.Transparent
        Me.optProcess.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.optProcess.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.optProcess.Checked = True
        Me.optProcess.CheckState = System.Windows.Forms.CheckState.Checked
        Me.optProcess.CheckValue = "Y"
        Me.optProcess.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.optProcess.Location = New System.Drawing.Point(3, 4)
        Me.optProcess.Name = "optProcess"
        Me.optProcess.Size = New System.Drawing.Size(51, 18)
        Me.optProcess.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.optProcess.TabIndex = 317
        Me.optProcess.Text = "승인"
        'optUnProcess
        Me.optUnProcess.AutoSize = True
        Me.optUnProcess.BackColor = System.Drawing.Color.Transparent
        Me.optUnProcess.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.optUnProcess.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.optUnProcess.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.optUnProcess.Location = New System.Drawing.Point(58, 4)
        Me.optUnProcess.Name = "optUnProcess"
        Me.optUnProcess.Size = New System.Drawing.Size(64, 18)
        Me.optUnProcess.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.optUnProcess.TabIndex = 318
        Me.optUnProcess.Text = "미승인"
        'LabelX2
        Me.LabelX2.BackColor = System.Drawing.Color.SteelBlue
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelX2.ForeColor = System.Drawing.Color.White
        Me.LabelX2.Location = New System.Drawing.Point(584, 34)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(80, 25)
        Me.LabelX2.Symbol = ChrW(&HF0DA)
        Me.LabelX2.SymbolSize = 10.0!
        Me.LabelX2.TabIndex = 356
        Me.LabelX2.Text = "승인구분"
        'frmCareList
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1131, 599)
        Me.Controls.Add(Me.MenuBar)
        Me.Controls.Add(Me.sprCareList)
        Me.Controls.Add(Me.proBar)
        Me.Controls.Add(Me.sTabCare)
        Me.Controls.Add(Me.PanelEx1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCareList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "의료급여 진료 확인 리스트"
        Me.PanelEx1.ResumeLayout(False)
        Me.PanelEx1.PerformLayout()
        Me.pnlCare.ResumeLayout(False)
        Me.PanelEx2.ResumeLayout(False)
        Me.PanelEx2.PerformLayout()
        CType(Me.dtpEymd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpSymd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sTabCare, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sTabCare.ResumeLayout(False)
        CType(Me.sprCareList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprCareList_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprCareList_Sheet2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MenuBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelEx3.ResumeLayout(False)
        Me.PanelEx3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
