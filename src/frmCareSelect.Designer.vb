<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCareSelect
    Inherits DevComponents.DotNetBar.OfficeForm

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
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

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCareSelect))
        Me.sprCare = New FarPoint.Win.Spread.FpSpread()
        Me.sprCare_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.sprCare, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprCare_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelEx1.SuspendLayout()
        Me.SuspendLayout()
        '
        'sprCare
        '
        Me.sprCare.AccessibleDescription = "sprCare, Sheet1, Row 0, Column 0, "
        Me.sprCare.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sprCare.Location = New System.Drawing.Point(0, 33)
        Me.sprCare.Name = "sprCare"
        Me.sprCare.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprCare_Sheet1})
        Me.sprCare.Size = New System.Drawing.Size(657, 155)
        Me.sprCare.TabIndex = 21
        '
        'sprCare_Sheet1
        '
        Me.sprCare_Sheet1.Reset()
        Me.sprCare_Sheet1.SheetName = "Sheet1"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.sprCare_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.sprCare_Sheet1.ColumnCount = 8
        Me.sprCare_Sheet1.ActiveSkin = FarPoint.Win.Spread.DefaultSkins.Classic
        Me.sprCare_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCare_Sheet1.ColumnFooter.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCare_Sheet1.ColumnFooter.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCare_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.sprCare_Sheet1.ColumnFooter.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCare_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCare_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCare_Sheet1.ColumnFooterSheetCornerStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCare_Sheet1.ColumnFooterSheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCare_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.sprCare_Sheet1.ColumnFooterSheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCare_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCare_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "주민번호"
        Me.sprCare_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "수진자성명"
        Me.sprCare_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "자격취득일"
        Me.sprCare_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "유형"
        Me.sprCare_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "종별"
        Me.sprCare_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "사업장기호"
        Me.sprCare_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "급여제한일자"
        Me.sprCare_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "순번"
        Me.sprCare_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCare_Sheet1.ColumnHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCare_Sheet1.ColumnHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCare_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.sprCare_Sheet1.ColumnHeader.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCare_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCare_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCare_Sheet1.ColumnHeader.Rows.Get(0).Height = 26.0!
        Me.sprCare_Sheet1.Columns.Get(0).Label = "주민번호"
        Me.sprCare_Sheet1.Columns.Get(0).Width = 111.0!
        Me.sprCare_Sheet1.Columns.Get(1).Label = "수진자성명"
        Me.sprCare_Sheet1.Columns.Get(1).Width = 81.0!
        Me.sprCare_Sheet1.Columns.Get(2).Label = "자격취득일"
        Me.sprCare_Sheet1.Columns.Get(2).Width = 88.0!
        Me.sprCare_Sheet1.Columns.Get(5).Label = "사업장기호"
        Me.sprCare_Sheet1.Columns.Get(5).Width = 100.0!
        Me.sprCare_Sheet1.Columns.Get(6).Label = "급여제한일자"
        Me.sprCare_Sheet1.Columns.Get(6).Width = 102.0!
        Me.sprCare_Sheet1.FilterBar.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCare_Sheet1.FilterBar.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCare_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.sprCare_Sheet1.FilterBar.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCare_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCare_Sheet1.FilterBarHeaderStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCare_Sheet1.FilterBarHeaderStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCare_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.sprCare_Sheet1.FilterBarHeaderStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCare_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCare_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.sprCare_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCare_Sheet1.RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCare_Sheet1.RowHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCare_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.sprCare_Sheet1.RowHeader.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCare_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCare_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCare_Sheet1.SheetCornerStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprCare_Sheet1.SheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprCare_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.sprCare_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprCare_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.sprCare_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("돋움", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.ForestGreen
        Me.Label1.Location = New System.Drawing.Point(3, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(365, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "* 중복주민번호 리스트 입니다. 해당 환자를 선택하세요!!"
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.PanelEx1.Controls.Add(Me.btnCancel)
        Me.PanelEx1.Controls.Add(Me.Label1)
        Me.PanelEx1.DisabledBackColor = System.Drawing.Color.Empty
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(657, 33)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 22
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(599, 2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(57, 29)
        Me.btnCancel.TabIndex = 17
        Me.btnCancel.Text = "취소"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmCareSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(657, 188)
        Me.Controls.Add(Me.sprCare)
        Me.Controls.Add(Me.PanelEx1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCareSelect"
        Me.Text = "수진자 선택"
        CType(Me.sprCare, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprCare_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelEx1.ResumeLayout(False)
        Me.PanelEx1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents sprCare_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents Label1 As Label
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnCancel As Button
    Public WithEvents sprCare As FarPoint.Win.Spread.FpSpread
End Class
