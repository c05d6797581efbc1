' ExcelCreator.vb
' A replacement for the commercial ExcelCreator .xls component (namespace ExcelCreator, class
' XlsCreator), which cannot be had. It hands the work on to NPOI: a book is an HSSFWorkbook read
' from a template and written back as a real .xls (BIFF8) file. It holds only the members the
' program's forms call (frm_SekisanTool.btnErrorExl_Click and the frm_SummarySheet.Print*.vb files),
' with the meanings those callers give them.
'
' Values the callers pass, and what they are taken to mean here:
' - Pos(col, row) and Pos(col1, row1, col2, row2) are zero-based, Cell("A3") is an A1 name.
' - xlLineStyle keeps a BIFF border line code in its top byte: &H1000000 (16777216) is thin and
'   &H2000000 (33554432) is medium. The low three bytes are ignored.
' - xlBoxType 0 draws the outline of a range, xlBoxAll draws every edge of every cell.
' - xlColor is a BIFF palette index (8 is black, 26 and 47 are the light fills the forms use).
' - xlOrientation is the BIFF portrait flag: 0 is landscape, 2 is portrait.
' - Margin takes millimetres; RowHeight takes points; ColWidth takes characters.

Imports System.ComponentModel
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

Namespace Global.ExcelCreator

    Public Enum xlLineStyle
        xlThin = &H1000000
        xlMedium = &H2000000
    End Enum

    Public Enum xlBoxType
        xlBoxOutline = 0
        xlBoxAll = 1
    End Enum

    Public Enum xlColor
        xcBlack = 8
    End Enum

    Public Enum xlPattern
        xlPatternGray125 = &H800000F
    End Enum

    Public Enum xlOrientation
        xlLandscape = 0
        xlPortrait = 2
    End Enum

    ''' <summary>
    ''' One open .xls book at a time: OpenBook reads the template, the Cell/Pos ranges write to the
    ''' sheet chosen by SheetNo, and CloseBook(True) saves it to the output path.
    ''' </summary>
    Public Class XlsCreator
        Inherits Component

        Private mBook As HSSFWorkbook
        Private mOutPath As String
        Private mSheetNo As Integer
        ' Styles are shared by content: HSSF allows only about 4000 cell styles in a book.
        Private mStyles As Dictionary(Of String, ICellStyle)
        Private mSteps As Dictionary(Of String, ICellStyle)

        ''' <summary>Set by the designers; it changes nothing here.</summary>
        Public Property DoubleMode As Boolean

        ''' <summary>Set by the designers; it changes nothing here (no work files are made).</summary>
        Public Property TempPath As String = ""

        Public Sub New(container As IContainer)
            MyBase.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        ''' <summary>Opens templateFile; the book is saved to fileName by CloseBook(True).</summary>
        Public Sub OpenBook(fileName As String, templateFile As String)
            mBook = Nothing
            Using fs As New FileStream(templateFile, FileMode.Open, FileAccess.Read)
                mBook = New HSSFWorkbook(fs)
            End Using
            mOutPath = fileName
            mSheetNo = 0
            mStyles = New Dictionary(Of String, ICellStyle)
            mSteps = New Dictionary(Of String, ICellStyle)
        End Sub

        ''' <summary>Saves the book to the output path when save is True; the book is closed either way.</summary>
        Public Sub CloseBook(save As Boolean)
            Dim book As HSSFWorkbook = Me.Book
            mBook = Nothing
            If Not save Then Return
            For i As Integer = 0 To book.NumberOfSheets - 1
                book.GetSheetAt(i).ForceFormulaRecalculation = True
            Next
            Try
                ' Only fills in the cached results of formulas, for readers that do not
                ' recalculate; Excel recalculates on opening anyway.
                HSSFFormulaEvaluator.EvaluateAllFormulaCells(book)
            Catch
            End Try
            Using fs As New FileStream(mOutPath, FileMode.Create, FileAccess.Write)
                book.Write(fs)
            End Using
        End Sub

        ''' <summary>
        ''' The sheet that Cell, Pos and the sheet settings work on. A number past the last sheet is
        ''' kept and only fails when that sheet is used: the summary form selects sheet 1 of a
        ''' one-sheet book and then selects sheet 0 again (or closes) without writing to it.
        ''' </summary>
        Public Property SheetNo As Integer
            Get
                Return mSheetNo
            End Get
            Set(value As Integer)
                If value < 0 Then Throw New ArgumentOutOfRangeException("SheetNo", value, "A sheet number is 0 or more.")
                mSheetNo = value
            End Set
        End Property

        ''' <summary>Renames the current sheet.</summary>
        Public WriteOnly Property SheetName As String
            Set(value As String)
                Book.SetSheetName(Book.GetSheetIndex(Sheet), value)
            End Set
        End Property

        ''' <summary>Copies sheet srcNo to a new sheet called name, placed at position destNo.</summary>
        Public Sub CopySheet(srcNo As Integer, destNo As Integer, name As String)
            Dim copy As ISheet = Book.CloneSheet(srcNo)
            Dim last As Integer = mBook.NumberOfSheets - 1
            mBook.SetSheetName(last, name)
            copy.IsSelected = False
            If destNo < last Then mBook.SetSheetOrder(name, destNo)
        End Sub

        ''' <summary>Print setup of the current sheet: orientation, scale in percent, paper.</summary>
        Public Sub Size(orientation As xlOrientation, scale As Integer, paper As System.Drawing.Printing.PaperKind)
            Dim ps As IPrintSetup = Sheet.PrintSetup
            Select Case orientation
                Case xlOrientation.xlLandscape : ps.Landscape = True
                Case xlOrientation.xlPortrait : ps.Landscape = False
                Case Else : Throw New NotSupportedException("xlOrientation " & CInt(orientation))
            End Select
            ps.Scale = CShort(scale)
            ' PaperKind and the BIFF paper size share the same numbers (A3 is 8).
            ps.PaperSize = CShort(paper)
        End Sub

        ''' <summary>Page margins of the current sheet, in millimetres.</summary>
        Public Sub Margin(left As Double, right As Double, top As Double, bottom As Double, header As Double, footer As Double)
            Dim sh As ISheet = Sheet
            sh.SetMargin(MarginType.LeftMargin, left / 25.4)
            sh.SetMargin(MarginType.RightMargin, right / 25.4)
            sh.SetMargin(MarginType.TopMargin, top / 25.4)
            sh.SetMargin(MarginType.BottomMargin, bottom / 25.4)
            sh.SetMargin(MarginType.HeaderMargin, header / 25.4)
            sh.SetMargin(MarginType.FooterMargin, footer / 25.4)
        End Sub

        ''' <summary>Page header of the current sheet, in Excel header codes (&amp;P, &amp;N, &amp;D, &amp;20 ...).</summary>
        Public Sub Header(left As String, center As String, right As String)
            Dim h As IHeader = Sheet.Header
            h.Left = left
            h.Center = center
            h.Right = right
        End Sub

        ''' <summary>Whether the current sheet shows its gridlines.</summary>
        Public WriteOnly Property ModeGrid As Boolean
            Set(value As Boolean)
                Sheet.DisplayGridlines = value
            End Set
        End Property

        ''' <summary>Deletes count rows from row (zero-based); the rows below move up.</summary>
        Public Sub RowDelete(row As Integer, count As Integer)
            If count <= 0 Then Return
            Dim sh As ISheet = Sheet
            For r As Integer = row To row + count - 1
                Dim rw As IRow = sh.GetRow(r)
                If rw IsNot Nothing Then sh.RemoveRow(rw)
            Next
            If sh.LastRowNum >= row + count Then sh.ShiftRows(row + count, sh.LastRowNum, -count, True, False)
        End Sub

        ''' <summary>
        ''' Deletes count columns from col (zero-based); the columns to the right move left. Formulas
        ''' are moved as they are: their references are not adjusted.
        ''' </summary>
        Public Sub ColumnDelete(col As Integer, count As Integer)
            If count <= 0 Then Return
            Dim sh As ISheet = Sheet
            Dim rows As New List(Of IRow)
            For Each rw As IRow In sh
                rows.Add(rw)
            Next
            For Each rw As IRow In rows
                Dim last As Integer = rw.LastCellNum
                For c As Integer = col To last - 1
                    Dim gone As ICell = rw.GetCell(c)
                    If gone IsNot Nothing Then rw.RemoveCell(gone)
                    Dim src As ICell = If(c + count < last, rw.GetCell(c + count), Nothing)
                    If src IsNot Nothing Then
                        Dim dst As ICell = rw.CreateCell(c)
                        dst.CellStyle = src.CellStyle
                        Select Case src.CellType
                            Case CellType.Numeric : dst.SetCellValue(src.NumericCellValue)
                            Case CellType.String : dst.SetCellValue(src.RichStringCellValue)
                            Case CellType.Boolean : dst.SetCellValue(src.BooleanCellValue)
                            Case CellType.Formula : dst.SetCellFormula(src.CellFormula)
                            Case CellType.Error : dst.SetCellErrorValue(src.ErrorCellValue)
                        End Select
                        rw.RemoveCell(src)
                    End If
                Next
            Next
            For c As Integer = col To 255
                If c + count <= 255 Then
                    sh.SetColumnWidth(c, sh.GetColumnWidth(c + count))
                Else
                    sh.SetColumnWidth(c, sh.DefaultColumnWidth * 256)
                End If
            Next
        End Sub

        ''' <summary>The cell with an A1 name, such as "A3".</summary>
        Public Function Cell(name As String) As XlsCell
            Dim ref As New CellReference(name)
            Return New XlsCell(Me, Sheet, ref.Col, ref.Row, ref.Col, ref.Row)
        End Function

        ''' <summary>The cell at a zero-based column and row.</summary>
        Public Function Pos(col As Integer, row As Integer) As XlsCell
            Return New XlsCell(Me, Sheet, col, row, col, row)
        End Function

        ''' <summary>The range between two zero-based corners.</summary>
        Public Function Pos(col1 As Integer, row1 As Integer, col2 As Integer, row2 As Integer) As XlsCell
            Return New XlsCell(Me, Sheet, col1, row1, col2, row2)
        End Function

        Private ReadOnly Property Book As HSSFWorkbook
            Get
                If mBook Is Nothing Then Throw New InvalidOperationException("No book is open: call OpenBook first.")
                Return mBook
            End Get
        End Property

        Private ReadOnly Property Sheet As ISheet
            Get
                If mSheetNo >= Book.NumberOfSheets Then
                    Throw New ArgumentOutOfRangeException("SheetNo", mSheetNo, "The book has no sheet with this number.")
                End If
                Return mBook.GetSheetAt(mSheetNo)
            End Get
        End Property


        ''' <summary>Gives a cell the style it has with one change made, sharing styles of equal content.</summary>
        Friend Sub ChangeStyle(c As ICell, ch As StyleChange)
            Dim s As ICellStyle = c.CellStyle
            Dim stepKey As String = s.Index & ">" & ch.Key
            Dim found As ICellStyle = Nothing
            If mSteps.TryGetValue(stepKey, found) Then
                c.CellStyle = found
                Return
            End If

            Dim fontIndex As Short = s.FontIndex
            If ch.FontName IsNot Nothing OrElse ch.FontPoint.HasValue OrElse ch.FontColor.HasValue Then
                fontIndex = FindFont(s.GetFont(mBook), ch)
            End If
            Dim top As BorderStyle = If(ch.Top.HasValue, ch.Top.Value, s.BorderTop)
            Dim bottom As BorderStyle = If(ch.Bottom.HasValue, ch.Bottom.Value, s.BorderBottom)
            Dim left As BorderStyle = If(ch.Left.HasValue, ch.Left.Value, s.BorderLeft)
            Dim right As BorderStyle = If(ch.Right.HasValue, ch.Right.Value, s.BorderRight)
            Dim pattern As FillPattern = s.FillPattern
            Dim fore As Short = s.FillForegroundColor
            Dim back As Short = s.FillBackgroundColor
            If ch.Pattern.HasValue Then
                ' A solid fill's colour becomes the background behind the pattern's dots.
                If pattern = FillPattern.SolidForeground Then
                    back = fore
                    fore = NPOI.HSSF.Util.HSSFColor.Automatic.Index
                End If
                pattern = ch.Pattern.Value
            End If
            If ch.BackColor.HasValue Then
                If pattern = FillPattern.NoFill OrElse pattern = FillPattern.SolidForeground Then
                    pattern = FillPattern.SolidForeground
                    fore = ch.BackColor.Value
                Else
                    back = ch.BackColor.Value
                End If
            End If

            Dim key As String = String.Join("|", s.DataFormat, CInt(s.Alignment), CInt(s.VerticalAlignment), s.WrapText,
                s.Indention, s.Rotation, s.IsLocked, s.IsHidden, s.ShrinkToFit, s.TopBorderColor, s.BottomBorderColor,
                s.LeftBorderColor, s.RightBorderColor, fontIndex, CInt(top), CInt(bottom), CInt(left), CInt(right),
                CInt(pattern), fore, back)
            If Not mStyles.TryGetValue(key, found) Then
                found = mBook.CreateCellStyle()
                found.CloneStyleFrom(s)
                found.SetFont(mBook.GetFontAt(fontIndex))
                found.BorderTop = top
                found.BorderBottom = bottom
                found.BorderLeft = left
                found.BorderRight = right
                found.FillPattern = pattern
                found.FillForegroundColor = fore
                found.FillBackgroundColor = back
                mStyles(key) = found
            End If
            mSteps(stepKey) = found
            c.CellStyle = found
        End Sub

        Private Function FindFont(f As IFont, ch As StyleChange) As Short
            Dim name As String = If(ch.FontName, f.FontName)
            Dim height As Short = If(ch.FontPoint.HasValue, CShort(Math.Round(ch.FontPoint.Value * 20)), f.FontHeight)
            Dim color As Short = If(ch.FontColor.HasValue, ch.FontColor.Value, f.Color)
            Dim nf As IFont = mBook.FindFont(f.IsBold, color, height, name, f.IsItalic, f.IsStrikeout, f.TypeOffset, f.Underline)
            If nf Is Nothing Then
                nf = mBook.CreateFont()
                nf.FontName = name
                nf.FontHeight = height
                nf.Color = color
                nf.IsBold = f.IsBold
                nf.IsItalic = f.IsItalic
                nf.IsStrikeout = f.IsStrikeout
                nf.TypeOffset = f.TypeOffset
                nf.Underline = f.Underline
                nf.Charset = f.Charset
            End If
            Return nf.Index
        End Function
    End Class

    ''' <summary>A cell or a range of cells on one sheet, as Cell and Pos return it.</summary>
    Public Class XlsCell
        Private ReadOnly mOwner As XlsCreator
        Private ReadOnly mSheet As ISheet
        Friend ReadOnly Col1, Row1, Col2, Row2 As Integer

        Friend Sub New(owner As XlsCreator, sheet As ISheet, c1 As Integer, r1 As Integer, c2 As Integer, r2 As Integer)
            mOwner = owner
            mSheet = sheet
            Col1 = Math.Min(c1, c2) : Col2 = Math.Max(c1, c2)
            Row1 = Math.Min(r1, r2) : Row2 = Math.Max(r1, r2)
        End Sub

        ''' <summary>Text of the first cell; setting it writes text into every cell of the range.</summary>
        Public Property Str As String
            Get
                Dim v As Object = Value
                Return If(v Is Nothing, "", v.ToString())
            End Get
            Set(value As String)
                For Each c As ICell In Cells()
                    If value Is Nothing Then c.SetBlank() Else c.SetCellValue(value)
                Next
            End Set
        End Property

        ''' <summary>
        ''' Value of the first cell (a Double, a String, a Boolean, or "" when blank). Setting it writes
        ''' a number where the value is numeric and text otherwise.
        ''' </summary>
        Public Property Value As Object
            Get
                Dim rw As IRow = mSheet.GetRow(Row1)
                Dim c As ICell = If(rw Is Nothing, Nothing, rw.GetCell(Col1))
                If c Is Nothing Then Return ""
                Dim t As CellType = c.CellType
                If t = CellType.Formula Then t = c.CachedFormulaResultType
                Select Case t
                    Case CellType.Numeric : Return c.NumericCellValue
                    Case CellType.String : Return c.StringCellValue
                    Case CellType.Boolean : Return c.BooleanCellValue
                    Case Else : Return ""
                End Select
            End Get
            Set(value As Object)
                For Each c As ICell In Cells()
                    If value Is Nothing OrElse IsDBNull(value) Then
                        c.SetBlank()
                    ElseIf IsNumeric(value) Then
                        c.SetCellValue(CDbl(value))
                    Else
                        c.SetCellValue(CStr(value))
                    End If
                Next
            End Set
        End Property

        ''' <summary>Writes a formula ("=SUM(A1:A3)" or without "="). The second argument is not used.</summary>
        Public Sub Func(formula As String, Optional value As Object = Nothing)
            If formula.StartsWith("=") Then formula = formula.Substring(1)
            For Each c As ICell In Cells()
                c.SetCellFormula(formula)
            Next
        End Sub

        ''' <summary>Height of the range's rows, in points.</summary>
        Public WriteOnly Property RowHeight As Double
            Set(value As Double)
                For r As Integer = Row1 To Row2
                    Dim rw As IRow = If(mSheet.GetRow(r), mSheet.CreateRow(r))
                    rw.HeightInPoints = CSng(value)
                Next
            End Set
        End Property

        ''' <summary>Width of the range's columns, in characters.</summary>
        Public WriteOnly Property ColWidth As Double
            Set(value As Double)
                For c As Integer = Col1 To Col2
                    mSheet.SetColumnWidth(c, CInt(Math.Min(value, 255) * 256))
                Next
            End Set
        End Property

        Public ReadOnly Property Attr As XlsAttr
            Get
                Return New XlsAttr(Me)
            End Get
        End Property

        ''' <summary>Every cell of the range, made where missing.</summary>
        Friend Iterator Function Cells() As IEnumerable(Of ICell)
            For r As Integer = Row1 To Row2
                Dim rw As IRow = If(mSheet.GetRow(r), mSheet.CreateRow(r))
                For c As Integer = Col1 To Col2
                    Yield If(rw.GetCell(c), rw.CreateCell(c))
                Next
            Next
        End Function

        Friend Sub ChangeStyle(ch As StyleChange)
            For Each c As ICell In Cells()
                mOwner.ChangeStyle(c, ch)
            Next
        End Sub

        Friend Sub ChangeStyle(c As ICell, ch As StyleChange)
            mOwner.ChangeStyle(c, ch)
        End Sub
    End Class

    ''' <summary>Formatting of a cell or range; each setting changes only that attribute.</summary>
    Public Class XlsAttr
        Private ReadOnly mRange As XlsCell

        Friend Sub New(range As XlsCell)
            mRange = range
        End Sub

        Public WriteOnly Property FontName As String
            Set(value As String)
                mRange.ChangeStyle(New StyleChange With {.FontName = value})
            End Set
        End Property

        Public WriteOnly Property FontPoint As Double
            Set(value As Double)
                mRange.ChangeStyle(New StyleChange With {.FontPoint = value})
            End Set
        End Property

        Public WriteOnly Property FontColor As xlColor
            Set(value As xlColor)
                mRange.ChangeStyle(New StyleChange With {.FontColor = CShort(value)})
            End Set
        End Property

        ''' <summary>Fill colour: a solid fill, or the background behind a pattern.</summary>
        Public WriteOnly Property BackColor As xlColor
            Set(value As xlColor)
                mRange.ChangeStyle(New StyleChange With {.BackColor = CShort(value)})
            End Set
        End Property

        Public WriteOnly Property Pattern As xlPattern
            Set(value As xlPattern)
                Dim p As FillPattern
                Select Case value
                    Case xlPattern.xlPatternGray125 : p = FillPattern.LessDots
                    Case Else : Throw New NotSupportedException("xlPattern " & CInt(value))
                End Select
                mRange.ChangeStyle(New StyleChange With {.Pattern = p})
            End Set
        End Property

        ''' <summary>The top edge of every cell in the range.</summary>
        Public WriteOnly Property LineTop As xlLineStyle
            Set(value As xlLineStyle)
                mRange.ChangeStyle(New StyleChange With {.Top = ToBorder(value)})
            End Set
        End Property

        ''' <summary>The bottom edge of every cell in the range.</summary>
        Public WriteOnly Property LineBottom As xlLineStyle
            Set(value As xlLineStyle)
                mRange.ChangeStyle(New StyleChange With {.Bottom = ToBorder(value)})
            End Set
        End Property

        ''' <summary>The right edge of every cell in the range.</summary>
        Public WriteOnly Property LineRight As xlLineStyle
            Set(value As xlLineStyle)
                mRange.ChangeStyle(New StyleChange With {.Right = ToBorder(value)})
            End Set
        End Property

        ''' <summary>Lines round the range (xlBoxType 0) or round every cell of it (xlBoxAll).</summary>
        Public Sub Box(boxType As xlBoxType, lineStyle As xlLineStyle)
            Dim b As BorderStyle = ToBorder(lineStyle)
            Dim all As Boolean
            Select Case boxType
                Case xlBoxType.xlBoxOutline : all = False
                Case xlBoxType.xlBoxAll : all = True
                Case Else : Throw New NotSupportedException("xlBoxType " & CInt(boxType))
            End Select
            For Each c As ICell In mRange.Cells()
                Dim ch As New StyleChange
                If all OrElse c.RowIndex = mRange.Row1 Then ch.Top = b
                If all OrElse c.RowIndex = mRange.Row2 Then ch.Bottom = b
                If all OrElse c.ColumnIndex = mRange.Col1 Then ch.Left = b
                If all OrElse c.ColumnIndex = mRange.Col2 Then ch.Right = b
                If ch.Key <> StyleChange.Empty Then mRange.ChangeStyle(c, ch)
            Next
        End Sub

        ''' <summary>The top byte of an xlLineStyle is the BIFF line code, which NPOI's BorderStyle shares.</summary>
        Private Shared Function ToBorder(style As xlLineStyle) As BorderStyle
            Dim code As Integer = (CInt(style) >> 24) And &HFF
            If code > BorderStyle.SlantedDashDot Then Throw New NotSupportedException("xlLineStyle " & CInt(style))
            Return CType(code, BorderStyle)
        End Function
    End Class

    ''' <summary>The attributes one Attr call changes; the others stay as the cell has them.</summary>
    Friend Class StyleChange
        Public FontName As String
        Public FontPoint As Double?
        Public FontColor As Short?
        Public BackColor As Short?
        Public Pattern As FillPattern?
        Public Top, Bottom, Left, Right As BorderStyle?

        Public Shared ReadOnly Empty As String = New StyleChange().Key

        Public Function Key() As String
            Return String.Join("|", FontName, FontPoint, FontColor, BackColor, Num(Pattern), Num(Top), Num(Bottom), Num(Left), Num(Right))
        End Function

        Private Shared Function Num(Of T As Structure)(v As T?) As String
            Return If(v.HasValue, Convert.ToInt32(v.Value).ToString(), "")
        End Function
    End Class

End Namespace
