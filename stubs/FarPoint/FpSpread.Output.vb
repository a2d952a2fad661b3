' Stand-in for FarPoint Spread, written for this project from its callers only: printing a sheet
' to the default printer and saving the active sheet as an Excel workbook with NPOI.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Text
Imports FarPoint.Win.Spread.Model
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util
Imports NPOI.XSSF.UserModel

Namespace FarPoint.Win.Spread

    Partial Public Class FpSpread

        ''' <summary>
        ''' Prints a sheet (by index; -1 for the active one) on the default printer: PrintInfo.Header
        ''' on top of each page, then the visible columns' header texts and the rows, scaled to the
        ''' page width, running on over as many pages as needed.
        ''' </summary>
        Public Sub PrintSheet(sheet As Integer)
            Dim sv = If(sheet < 0, ActiveSheet, Sheets(sheet))
            Dim info = sv.PrintInfo, cols = VisibleColumns(sv)
            Dim rows = If(info.UseMax, sv.GetLastNonEmptyRow(NonEmptyItemFlag.Data) + 1, sv.RowCount)
            Dim tableWidth = cols.Sum(Function(c) sv.Columns.Get(c).Width) * 0.75F + 1   ' pixels to points
            Dim nextRow = 0, page = 0, pageCount = 1

            Using doc As New PrintDocument
                doc.DocumentName = sv.SheetName
                doc.PrintController = New StandardPrintController
                If info.Printer <> "" Then doc.PrinterSettings.PrinterName = info.Printer
                If info.PaperSize IsNot Nothing Then doc.DefaultPageSettings.PaperSize = info.PaperSize
                doc.DefaultPageSettings.Landscape = info.Orientation = PrintOrientation.Landscape
                doc.DefaultPageSettings.Margins = New Margins(info.Margin.Left, info.Margin.Right, info.Margin.Top, info.Margin.Bottom)
                AddHandler doc.PrintPage,
                    Sub(sender, e)
                        ' Everything is drawn in points: Mono misplaces text in the printer's default unit.
                        Dim g = e.Graphics
                        g.PageUnit = GraphicsUnit.Point
                        Dim b = PrintArea(e.PageSettings, info.Margin)
                        page += 1
                        Dim headH = Math.Max(info.HeaderHeight * 0.72F, LinesHeight(g, ParseHeader(info.Header, 1, 1)))
                        Dim scale = Math.Min(1.0F, b.Width / tableWidth)
                        Dim baseFont = CellFont(sv), baseHead = HeaderFont(sv.ColumnHeader.DefaultStyle)
                        Using font As New Font(baseFont.FontFamily, baseFont.Size * scale, baseFont.Style),
                              headFont As New Font(baseHead.FontFamily, baseHead.Size * scale, baseHead.Style)
                            Dim rowH = Math.Max(TextHeight(g, font), TextHeight(g, headFont)) + 2 * scale
                            Dim perPage = Math.Max(1, CInt(Math.Floor((b.Height - headH) / rowH)) - 1)
                            If page = 1 Then pageCount = Math.Max(1, (rows + perPage - 1) \ perPage)
                            DrawLines(g, ParseHeader(info.Header, page, pageCount), b.Left, b.Top, b.Width)

                            ' The column header row (n = -1), then this page's rows.
                            Dim y = b.Top + headH
                            For n = -1 To perPage - 1
                                If n >= 0 AndAlso nextRow >= rows Then Exit For
                                Dim x = b.Left
                                For Each c In cols
                                    Dim column = sv.Columns.Get(c), w = column.Width * 0.75F * scale
                                    Dim cell = If(n < 0, Nothing, sv.Cells(nextRow, c))
                                    Using brush As New SolidBrush(If(n < 0, Pick(sv.ColumnHeader.DefaultStyle.BackColor, Color.Gainsboro),
                                                                           Pick(cell.BackColor, Color.White)))
                                        g.FillRectangle(brush, x, y, w, rowH)
                                    End Using
                                    g.DrawRectangle(Pens.Gray, x, y, w, rowH)
                                    If n < 0 Then
                                        PrintText(g, sv.HeaderText(c), headFont, x, y, w, rowH, CellHorizontalAlignment.Center)
                                    Else
                                        PrintText(g, cell.Text, font, x, y, w, rowH, column.HorizontalAlignment)
                                    End If
                                    x += w
                                Next
                                If n >= 0 Then nextRow += 1
                                y += rowH
                            Next
                        End Using
                        e.HasMorePages = nextRow < rows
                    End Sub
                doc.Print()
            End Using
        End Sub

        ''' <summary>Part of a header line; a line has a left, a centre and a right part.</summary>
        Private Class HeaderPart
            Public ReadOnly Text As New StringBuilder
            Public Font As Font
        End Class

        ''' <summary>Splits header text into lines of (left, centre, right) parts; see PrintInfo.</summary>
        Private Function ParseHeader(text As String, page As Integer, pageCount As Integer) As List(Of HeaderPart())
            Dim lines As New List(Of HeaderPart()), line = {New HeaderPart, New HeaderPart, New HeaderPart}
            Dim align = 0, name = Font.Name, size = 10.0F, bold = False, underline = False
            Dim current As Font = Nothing
            ' A part takes the font in force at its last visible text (or at its first text).
            Dim add = Sub(s As String)
                          If current Is Nothing Then current = New Font(name, size, If(bold, FontStyle.Bold, FontStyle.Regular) Or If(underline, FontStyle.Underline, FontStyle.Regular))
                          If line(align).Font Is Nothing OrElse s.Trim() <> "" Then line(align).Font = current
                          line(align).Text.Append(s)
                      End Sub
            text = If(text, "")
            Dim i = 0
            While i < text.Length
                If text(i) <> "/"c OrElse i + 1 >= text.Length Then add(text(i)) : i += 1 : Continue While
                Dim code = Char.ToLower(text(i + 1))
                i += 2
                Select Case code
                    Case "/"c : add("/")
                    Case "n"c : lines.Add(line) : line = {New HeaderPart, New HeaderPart, New HeaderPart}
                    Case "l"c : align = 0
                    Case "c"c : align = 1
                    Case "r"c : align = 2
                    Case "p"c
                        If i < text.Length AndAlso Char.ToLower(text(i)) = "c"c Then add(pageCount.ToString()) : i += 1 Else add(page.ToString())
                    Case "f"c
                        ' /fX"arg" or /fXdigits or /fdigits.
                        Dim kind = If(i < text.Length AndAlso Char.IsLetter(text(i)), Char.ToLower(text(i)), " "c)
                        If kind <> " "c Then i += 1
                        Dim arg = ""
                        If i < text.Length AndAlso text(i) = """"c Then
                            Dim close = text.IndexOf(""""c, i + 1)
                            If close < 0 Then close = text.Length
                            arg = text.Substring(i + 1, close - i - 1)
                            i = close + 1
                        Else
                            While i < text.Length AndAlso Char.IsDigit(text(i))
                                arg &= text(i) : i += 1
                            End While
                        End If
                        Select Case kind
                            Case "n"c : name = arg
                            Case "z"c : Single.TryParse(arg, size)
                            Case "b"c : bold = arg = "1"
                            Case "u"c : underline = arg = "1"
                        End Select
                        current = Nothing
                End Select
            End While
            If line.Any(Function(p) p.Text.Length > 0) Then lines.Add(line)
            Return lines
        End Function

        Private Shared Function LineHeight(g As Graphics, line As HeaderPart()) As Single
            Return line.Where(Function(p) p.Font IsNot Nothing).Select(Function(p) TextHeight(g, p.Font)).DefaultIfEmpty(0).Max()
        End Function

        Private Shared Function LinesHeight(g As Graphics, lines As List(Of HeaderPart())) As Single
            Return lines.Sum(Function(l) LineHeight(g, l))
        End Function

        Private Shared Sub DrawLines(g As Graphics, lines As List(Of HeaderPart()), x As Single, y As Single, width As Single)
            For Each line In lines
                Dim h = LineHeight(g, line)
                For a = 0 To 2
                    If line(a).Font Is Nothing OrElse line(a).Text.ToString().Trim() = "" Then Continue For
                    PrintText(g, line(a).Text.ToString(), line(a).Font, x, y, width, h, {CellHorizontalAlignment.Left, CellHorizontalAlignment.Center, CellHorizontalAlignment.Right}(a))
                Next
                y += h
            Next
        End Sub

        ''' <summary>
        ''' Draws text in a box, cut to its width, at a measured point: Mono places and clips text
        ''' drawn into layout rectangles wrongly when printing.
        ''' </summary>
        Private Shared Sub PrintText(g As Graphics, text As String, font As Font, x As Single, y As Single,
                                     w As Single, h As Single, alignment As CellHorizontalAlignment)
            If text = "" Then Return
            Dim size = g.MeasureString(text, font)
            While text.Length > 1 AndAlso size.Width > w
                text = text.Substring(0, text.Length - 1)
                size = g.MeasureString(text, font)
            End While
            If alignment = CellHorizontalAlignment.Center Then x += (w - size.Width) / 2
            If alignment = CellHorizontalAlignment.Right Then x += w - size.Width
            g.DrawString(text, font, Brushes.Black, x, y + (h - size.Height) / 2)
        End Sub

        ''' <summary>The height text takes as drawn (under Mono more than Font.GetHeight).</summary>
        Private Shared Function TextHeight(g As Graphics, font As Font) As Single
            Return g.MeasureString("가", font).Height
        End Function

        ''' <summary>
        ''' The page less its margins, in points, from the paper size and margins (hundredths of an
        ''' inch): Mono gets MarginBounds wrong in landscape.
        ''' </summary>
        Private Shared Function PrintArea(settings As PageSettings, margin As PrintMargin) As RectangleF
            Dim w = settings.PaperSize.Width, h = settings.PaperSize.Height
            If settings.Landscape Then
                Dim t = w : w = h : h = t
            End If
            Return RectangleF.FromLTRB(margin.Left * 0.72F, margin.Top * 0.72F, (w - margin.Right) * 0.72F, (h - margin.Bottom) * 0.72F)
        End Function

        ''' <summary>
        ''' Saves the active sheet as an .xls workbook (HSSF), whatever the file's name: unless
        ''' includeHeaders is None a first row of every column's header text, then the rows up to the
        ''' last one holding text, as text cells. Returns True.
        ''' </summary>
        Public Function SaveExcel(fileName As String, includeHeaders As IncludeHeaders) As Boolean
            Return SaveBook(New HSSFWorkbook(), fileName, includeHeaders)
        End Function

        ''' <summary>As SaveExcel above; UseOOXMLFormat writes .xlsx (XSSF), SaveCustomColumnHeaders the header row.</summary>
        Public Function SaveExcel(fileName As String, saveFlags As FarPoint.Excel.ExcelSaveFlags) As Boolean
            Return SaveBook(If(saveFlags.HasFlag(FarPoint.Excel.ExcelSaveFlags.UseOOXMLFormat), CType(New XSSFWorkbook(), IWorkbook), New HSSFWorkbook()), fileName,
                            If(saveFlags.HasFlag(FarPoint.Excel.ExcelSaveFlags.SaveCustomColumnHeaders), IncludeHeaders.ColumnHeadersCustomOnly, IncludeHeaders.None))
        End Function

        Private Function SaveBook(book As IWorkbook, fileName As String, includeHeaders As IncludeHeaders) As Boolean
            Dim sheet = ActiveSheet
            Dim ws = book.CreateSheet(WorkbookUtil.CreateSafeSheetName(If(String.IsNullOrEmpty(sheet.SheetName), "Sheet1", sheet.SheetName)))
            Dim first = If(includeHeaders = IncludeHeaders.None, 0, 1)
            Dim headerRow = If(first = 1, ws.CreateRow(0), Nothing)
            For c = 0 To sheet.ColumnCount - 1
                headerRow?.CreateCell(c).SetCellValue(sheet.HeaderText(c))
                ws.SetColumnWidth(c, Math.Min(255 * 256, CInt(sheet.Columns.Get(c).Width * 256 / 7)))
            Next
            For r = 0 To sheet.GetLastNonEmptyRow(NonEmptyItemFlag.Data)
                Dim row = ws.CreateRow(first + r)
                For c = 0 To sheet.ColumnCount - 1
                    Dim text = sheet.Cells(r, c).Text
                    If text <> "" Then row.CreateCell(c).SetCellValue(text)
                Next
            Next
            Using stream As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                book.Write(stream)
            End Using
            book.Close()
            Return True
        End Function
    End Class

End Namespace
