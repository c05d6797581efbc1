' Replacement for the FarPoint Spread grid (FarPoint.Win.Spread), which can't be had here.
' A small working grid written from what the program's forms call: SheetView keeps the cells,
' rows, columns and headers, and FpSpread draws the active sheet and lets a user click a cell,
' scroll and drag a column's width.
Imports System.ComponentModel
Imports System.Drawing

Namespace Global.FarPoint.Win

    Public Class LineBorder
        Public Property Color As Color

        Public Sub New(ByVal color As Color)
            Me.Color = color
        End Sub
    End Class

End Namespace

Namespace Global.FarPoint.Win.Spread.Model

    Public Enum ReferenceStyle
        A1
        R1C1
    End Enum

    Public Class SheetSelectionModel
        Public Property LeadRow As Integer = -1
    End Class

    Public Class SheetModels
        Public ReadOnly Property Selection As New SheetSelectionModel
    End Class

End Namespace

Namespace Global.FarPoint.Win.Spread

    Public Enum CellHorizontalAlignment
        General
        Left
        Center
        Right
    End Enum

    Public Enum CellVerticalAlignment
        General
        Top
        Center
        Bottom
    End Enum

    Public Enum GridLineType
        None
        Flat
        Raised
        Lowered
    End Enum

    Public Enum OperationMode
        Normal
        [ReadOnly]
        RowMode
        SingleSelect
        MultiSelect
        ExtendedSelect
    End Enum

    Public Enum NoteStyle
        PopupNote
        StickyNote
    End Enum

    Public Enum ScrollBarPolicy
        AsNeeded
        Always
        Never
    End Enum

    Public Enum HeaderAutoText
        Blank
        Numbers
        Letters
    End Enum

    Public Class GridLine
        Public ReadOnly Property Type As GridLineType
        Public ReadOnly Property Color As Color

        Public Sub New(ByVal type As GridLineType, ByVal color As Color)
            Me.Type = type
            Me.Color = color
        End Sub
    End Class

    ''' <summary>Style of a sheet part that the designer sets; nothing reads it back.</summary>
    Public Class StyleInfo
        Public Property Border As FarPoint.Win.LineBorder
        Public Property NoteIndicatorColor As Color
        Public Property Parent As String
    End Class

    ''' <summary>Alignment and colour shared by cells, rows and columns.</summary>
    Public MustInherit Class StyledItem
        Friend Owner As SheetView
        Private mHorizontal As CellHorizontalAlignment
        Private mVertical As CellVerticalAlignment
        Private mBackColor As Color = Color.Empty

        Public Property HorizontalAlignment As CellHorizontalAlignment
            Get
                Return mHorizontal
            End Get
            Set(ByVal value As CellHorizontalAlignment)
                mHorizontal = value
                Changed(False)
            End Set
        End Property

        Public Property VerticalAlignment As CellVerticalAlignment
            Get
                Return mVertical
            End Get
            Set(ByVal value As CellVerticalAlignment)
                mVertical = value
                Changed(False)
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return mBackColor
            End Get
            Set(ByVal value As Color)
                mBackColor = value
                Changed(False)
            End Set
        End Property

        ''' <summary>
        ''' Kept but never read, and nothing in this grid edits cells, so locking a cell has no
        ''' effect here, unlike in Spread.
        ''' </summary>
        Public Property Locked As Boolean

        Friend Sub Changed(ByVal layout As Boolean)
            If Owner IsNot Nothing Then Owner.NotifyChanged(layout)
        End Sub
    End Class

    Public Class Cell
        Inherits StyledItem
        Private mValue As Object

        Public Property Value As Object
            Get
                Return mValue
            End Get
            Set(ByVal value As Object)
                mValue = value
                Changed(False)
            End Set
        End Property

        ''' <summary>
        ''' Here the text is only the value run through Convert.ToString, and setting it stores the
        ''' string itself as the value. Spread formats and parses text through the cell's cell type.
        ''' </summary>
        Public Property Text As String
            Get
                If mValue Is Nothing Then Return ""
                Return Convert.ToString(mValue)
            End Get
            Set(ByVal value As String)
                Me.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Stored only; no note or note indicator is ever drawn here, while Spread shows notes as
        ''' popup or sticky notes.
        ''' </summary>
        Public Property Note As String
        Public Property NoteStyle As NoteStyle
    End Class

    Public Class Row
        Inherits StyledItem
        Friend ReadOnly CellMap As New Dictionary(Of Integer, Cell)
        Friend ReadOnly HeaderCellMap As New Dictionary(Of Integer, Cell)
        Private mVisible As Boolean = True
        Private mHeight As Single = 20

        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                Changed(True)
            End Set
        End Property

        Public Property Height As Single
            Get
                Return mHeight
            End Get
            Set(ByVal value As Single)
                mHeight = value
                Changed(True)
            End Set
        End Property

        ''' <summary>The row header's text: the cell in the row header's (only) column.</summary>
        Public Property Label As String
            Get
                Return CellIn(HeaderCellMap, 0).Text
            End Get
            Set(ByVal value As String)
                CellIn(HeaderCellMap, 0).Value = value
            End Set
        End Property

        Friend Function GetCell(ByVal column As Integer) As Cell
            Return CellIn(CellMap, column)
        End Function

        Friend Function GetHeaderCell(ByVal column As Integer) As Cell
            Return CellIn(HeaderCellMap, column)
        End Function

        Private Function CellIn(ByVal map As Dictionary(Of Integer, Cell), ByVal column As Integer) As Cell
            Dim c As Cell = Nothing
            If Not map.TryGetValue(column, c) Then
                c = New Cell With {.Owner = Owner}
                map(column) = c
            End If
            Return c
        End Function

        ''' <summary>Moves the cells from column index on count columns to the right.</summary>
        Friend Sub ShiftColumns(ByVal index As Integer, ByVal count As Integer)
            Dim moved = CellMap.ToDictionary(Function(kv) If(kv.Key < index, kv.Key, kv.Key + count), Function(kv) kv.Value)
            CellMap.Clear()
            For Each kv In moved
                CellMap(kv.Key) = kv.Value
            Next
        End Sub
    End Class

    Public Class Column
        Inherits StyledItem
        Friend Header As SheetHeader
        Friend Index As Integer
        Private mVisible As Boolean = True
        Private mWidth As Single = 60

        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                Changed(True)
            End Set
        End Property

        Public Property Width As Single
            Get
                Return mWidth
            End Get
            Set(ByVal value As Single)
                mWidth = value
                Changed(True)
            End Set
        End Property

        Public Property Resizable As Boolean = True
        ''' <summary>
        ''' Stored only; clicking a column header never sorts or filters in this grid, unlike
        ''' Spread.
        ''' </summary>
        Public Property AllowAutoSort As Boolean
        Public Property AllowAutoFilter As Boolean

        ''' <summary>The column header's text: the cell in the header's last row.</summary>
        Public Property Label As String
            Get
                If Header Is Nothing Then Return ""
                Return Header.Cells(Header.RowCount - 1, Index).Text
            End Get
            Set(ByVal value As String)
                If Header IsNot Nothing Then Header.Cells(Header.RowCount - 1, Index).Value = value
            End Set
        End Property
    End Class

    ''' <summary>Rows or columns by index.</summary>
    Public MustInherit Class ItemCollection(Of T)
        Friend ReadOnly List As New List(Of T)

        Default Public ReadOnly Property Item(ByVal index As Integer) As T
            Get
                Return List(index)
            End Get
        End Property

        Public Function [Get](ByVal index As Integer) As T
            Return List(index)
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
    End Class

    Public Class RowCollection
        Inherits ItemCollection(Of Row)
        Private ReadOnly mSheet As SheetView

        Friend Sub New(ByVal sheet As SheetView)
            mSheet = sheet
        End Sub

        ''' <summary>Inserts count empty rows at index; the rows from index on move down.</summary>
        Public Sub Add(ByVal index As Integer, ByVal count As Integer)
            For i As Integer = 0 To count - 1
                List.Insert(index + i, New Row With {.Owner = mSheet})
            Next
            mSheet.NotifyChanged(True)
        End Sub

        Public Sub Clear()
            List.Clear()
            mSheet.NotifyChanged(True)
        End Sub

        Friend Sub SetCount(ByVal value As Integer)
            If value < List.Count Then
                List.RemoveRange(value, List.Count - value)
                mSheet.NotifyChanged(True)
            ElseIf value > List.Count Then
                Add(List.Count, value - List.Count)
            End If
        End Sub
    End Class

    Public Class ColumnCollection
        Inherits ItemCollection(Of Column)
        Private ReadOnly mSheet As SheetView
        Private ReadOnly mHeader As SheetHeader

        ''' <summary>Style every column starts from; the designer sets it.</summary>
        Public ReadOnly Property [Default] As New Column

        Friend Sub New(ByVal sheet As SheetView, ByVal header As SheetHeader)
            mSheet = sheet
            mHeader = header
        End Sub

        ''' <summary>Inserts count empty columns at index; the cells from index on move right.</summary>
        Public Sub Add(ByVal index As Integer, ByVal count As Integer)
            For i As Integer = 0 To count - 1
                List.Insert(index + i, NewColumn())
            Next
            Renumber()
            mSheet.ShiftColumns(index, count)
            mSheet.NotifyChanged(True)
        End Sub

        Friend Sub SetCount(ByVal value As Integer)
            If value < List.Count Then
                List.RemoveRange(value, List.Count - value)
                mSheet.NotifyChanged(True)
            ElseIf value > List.Count Then
                For i As Integer = List.Count To value - 1
                    List.Add(NewColumn())
                Next
                Renumber()
                mSheet.NotifyChanged(True)
            End If
        End Sub

        Private Function NewColumn() As Column
            Return New Column With {.Owner = mSheet, .Header = mHeader, .Resizable = [Default].Resizable}
        End Function

        Private Sub Renumber()
            For i As Integer = 0 To List.Count - 1
                List(i).Index = i
            Next
        End Sub
    End Class

    ''' <summary>Cells of a sheet or a header, by row and column.</summary>
    Public Class CellCollection
        Private ReadOnly mGetCell As Func(Of Integer, Integer, Cell)

        Friend Sub New(ByVal getCell As Func(Of Integer, Integer, Cell))
            mGetCell = getCell
        End Sub

        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer) As Cell
            Get
                Return mGetCell(row, column)
            End Get
        End Property

        Public Function [Get](ByVal row As Integer, ByVal column As Integer) As Cell
            Return mGetCell(row, column)
        End Function
    End Class

    ''' <summary>
    ''' Column header (rows of its own over the sheet's columns) or row header (columns of its own
    ''' beside the sheet's rows).
    ''' </summary>
    Public Class SheetHeader
        Private ReadOnly mSheet As SheetView
        Private mVisible As Boolean = True

        Public ReadOnly Property Cells As CellCollection
        Public Property AutoText As HeaderAutoText = HeaderAutoText.Letters
        Public Property HorizontalGridLine As GridLine
        Public Property VerticalGridLine As GridLine

        Friend Sub New(ByVal sheet As SheetView, ByVal isColumnHeader As Boolean)
            mSheet = sheet
            Rows = New RowCollection(sheet)
            Columns = New ColumnCollection(sheet, Nothing)
            If isColumnHeader Then
                Rows.Add(0, 1)
                Cells = New CellCollection(Function(r, c) Rows(r).GetCell(c))
            Else
                AutoText = HeaderAutoText.Numbers
                Columns.SetCount(1)
                Columns(0).Width = 40
                Cells = New CellCollection(Function(r, c) mSheet.Rows(r).GetHeaderCell(c))
            End If
        End Sub

        Public ReadOnly Property Rows As RowCollection
        Public ReadOnly Property Columns As ColumnCollection

        Public Property RowCount As Integer
            Get
                Return Rows.Count
            End Get
            Set(ByVal value As Integer)
                Rows.SetCount(value)
            End Set
        End Property

        Public Property ColumnCount As Integer
            Get
                Return Columns.Count
            End Get
            Set(ByVal value As Integer)
                Columns.SetCount(value)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                mSheet.NotifyChanged(True)
            End Set
        End Property
    End Class

    ''' <summary>One sheet: its cells, rows, columns and headers.</summary>
    Public Class SheetView
        Implements ISupportInitialize

        Friend Owner As FpSpread
        Private mVisible As Boolean = True
        Private mFrozenRowCount As Integer
        Private mFrozenColumnCount As Integer

        Public Sub New()
            Reset()
        End Sub

        Public Property SheetName As String = "Sheet1"
        Public Property ReferenceStyle As Model.ReferenceStyle
        ''' <summary>
        ''' Stored but never read. A click always just sets the active cell, whatever the mode. In
        ''' Spread, modes such as ReadOnly, RowMode and the select modes change what a click selects
        ''' and whether cells can be edited.
        ''' </summary>
        Public Property OperationMode As OperationMode
        Public Property ActiveRowIndex As Integer = -1
        Public Property ActiveColumnIndex As Integer = -1
        ''' <summary>
        ''' Painting uses only this line's colour, with one pen for every cell border. The line type
        ''' and VerticalGridLine are ignored, whereas Spread draws each direction with its own type
        ''' and colour.
        ''' </summary>
        Public Property HorizontalGridLine As New GridLine(GridLineType.Flat, Color.LightGray)
        Public Property VerticalGridLine As New GridLine(GridLineType.Flat, Color.LightGray)
        Public Property ColumnFooterSheetCornerHorizontalGridLine As GridLine
        Public Property ColumnFooterSheetCornerVerticalGridLine As GridLine
        Public ReadOnly Property ColumnFooterSheetCornerStyle As New StyleInfo
        Public ReadOnly Property Models As New Model.SheetModels
        Public Property Rows As RowCollection
        Public Property Columns As ColumnCollection
        Public Property Cells As CellCollection
        Public Property ColumnHeader As SheetHeader
        Public Property RowHeader As SheetHeader
        Public Property ColumnFooter As SheetHeader

        ''' <summary>Empties the sheet: no rows, no columns, headers as new.</summary>
        Public Sub Reset()
            ColumnHeader = New SheetHeader(Me, True)
            RowHeader = New SheetHeader(Me, False)
            ColumnFooter = New SheetHeader(Me, True) With {.Visible = False}
            Rows = New RowCollection(Me)
            Columns = New ColumnCollection(Me, ColumnHeader)
            Cells = New CellCollection(Function(r, c) Rows(r).GetCell(c))
            NotifyChanged(True)
        End Sub

        Public Property RowCount As Integer
            Get
                Return Rows.Count
            End Get
            Set(ByVal value As Integer)
                Rows.SetCount(value)
            End Set
        End Property

        Public Property ColumnCount As Integer
            Get
                Return Columns.Count
            End Get
            Set(ByVal value As Integer)
                Columns.SetCount(value)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                NotifyChanged(True)
            End Set
        End Property

        Public Property RowHeaderVisible As Boolean
            Get
                Return RowHeader.Visible
            End Get
            Set(ByVal value As Boolean)
                RowHeader.Visible = value
            End Set
        End Property

        Public Property ColumnHeaderVisible As Boolean
            Get
                Return ColumnHeader.Visible
            End Get
            Set(ByVal value As Boolean)
                ColumnHeader.Visible = value
            End Set
        End Property

        ''' <summary>Rows at the top that stay in place while the rest scroll.</summary>
        Public Property FrozenRowCount As Integer
            Get
                Return mFrozenRowCount
            End Get
            Set(ByVal value As Integer)
                mFrozenRowCount = value
                NotifyChanged(True)
            End Set
        End Property

        ''' <summary>Columns at the left that stay in place while the rest scroll.</summary>
        Public Property FrozenColumnCount As Integer
            Get
                Return mFrozenColumnCount
            End Get
            Set(ByVal value As Integer)
                mFrozenColumnCount = value
                NotifyChanged(True)
            End Set
        End Property

        Friend Sub ShiftColumns(ByVal index As Integer, ByVal count As Integer)
            For Each r In Rows.List.Concat(ColumnHeader.Rows.List)
                r.ShiftColumns(index, count)
            Next
        End Sub

        Friend Sub NotifyChanged(ByVal layout As Boolean)
            If Owner IsNot Nothing Then Owner.SheetChanged(Me, layout)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class SheetViewCollection
        Private ReadOnly mOwner As FpSpread
        Private ReadOnly mList As New List(Of SheetView)

        Friend Sub New(ByVal owner As FpSpread)
            mOwner = owner
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As SheetView
            Get
                Return mList(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Public Sub Add(ByVal sheet As SheetView)
            sheet.Owner = mOwner
            mList.Add(sheet)
            mOwner.SheetChanged(sheet, True)
        End Sub

        Public Sub AddRange(ByVal sheets() As SheetView)
            For Each s In sheets
                Add(s)
            Next
        End Sub
    End Class

    Public Class EnterCellEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer

        Public Sub New(ByVal row As Integer, ByVal column As Integer)
            Me.Row = row
            Me.Column = column
        End Sub
    End Class

    Public Class LeftChangeEventArgs
        Inherits EventArgs
        Public ReadOnly Property NewLeft As Integer

        Public Sub New(ByVal newLeft As Integer)
            Me.NewLeft = newLeft
        End Sub
    End Class

    Public Class ColumnWidthChangeExtents
        Public ReadOnly Property FirstColumn As Integer
        Public ReadOnly Property LastColumn As Integer

        Public Sub New(ByVal firstColumn As Integer, ByVal lastColumn As Integer)
            Me.FirstColumn = firstColumn
            Me.LastColumn = lastColumn
        End Sub
    End Class

    Public Class ColumnWidthChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property ColumnList As ColumnWidthChangeExtents()

        Public Sub New(ByVal columnList As ColumnWidthChangeExtents())
            Me.ColumnList = columnList
        End Sub
    End Class

    ''' <summary>
    ''' The grid control: draws the active sheet (headers, cells, frozen rows and columns) with
    ''' scroll bars; a click enters a cell, a drag on a column header's right edge changes the
    ''' column's width.
    ''' </summary>
    Public Class FpSpread
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly mHScroll As New HScrollBar
        Private ReadOnly mVScroll As New VScrollBar
        Private mActiveSheetIndex As Integer
        Private mTopRow As Integer
        Private mLeftColumn As Integer
        Private mSizingColumn As Integer = -1
        Private mSizingStartX As Integer
        Private mSizingStartWidth As Single
        Private mSyncing As Boolean

        Public ReadOnly Property Sheets As SheetViewCollection
        ''' <summary>
        ''' Only Never has an effect: AsNeeded shows the bar just as Always does, while Spread hides
        ''' an AsNeeded bar when every row fits.
        ''' </summary>
        Public Property VerticalScrollBarPolicy As ScrollBarPolicy
        ''' <summary>
        ''' Stored but never drawn; the control paints no border of its own, unlike Spread.
        ''' </summary>
        Public Property BorderStyle As BorderStyle = BorderStyle.Fixed3D

        Public Event EnterCell As EventHandler(Of EnterCellEventArgs)
        Public Event LeftChange As EventHandler(Of LeftChangeEventArgs)
        Public Event ColumnWidthChanged As EventHandler(Of ColumnWidthChangedEventArgs)

        Public Sub New()
            Sheets = New SheetViewCollection(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = SystemColors.AppWorkspace
            mHScroll.Dock = DockStyle.Bottom
            mVScroll.Dock = DockStyle.Right
            Controls.Add(mHScroll)
            Controls.Add(mVScroll)
            AddHandler mHScroll.ValueChanged, Sub() If Not mSyncing Then SetViewportLeftColumn(0, mHScroll.Value)
            AddHandler mVScroll.ValueChanged, Sub() If Not mSyncing Then SetViewportTopRow(0, mVScroll.Value)
        End Sub

        Public Property ActiveSheetIndex As Integer
            Get
                Return mActiveSheetIndex
            End Get
            Set(ByVal value As Integer)
                mActiveSheetIndex = value
                mTopRow = 0
                mLeftColumn = 0
                UpdateLayout()
            End Set
        End Property

        ''' <summary>The sheet shown: the first one while no sheet index (-1) is set.</summary>
        Public ReadOnly Property ActiveSheet As SheetView
            Get
                If Sheets.Count = 0 Then Return Nothing
                Return Sheets(Math.Max(0, Math.Min(mActiveSheetIndex, Sheets.Count - 1)))
            End Get
        End Property

        ''' <summary>Makes column the leftmost scrolling column shown.</summary>
        Public Sub SetViewportLeftColumn(ByVal viewport As Integer, ByVal column As Integer)
            Dim sheet = ActiveSheet
            If sheet Is Nothing Then Return
            Dim newLeft = Math.Max(sheet.FrozenColumnCount, Math.Min(column, sheet.ColumnCount - 1))
            Dim oldLeft = GetViewportLeftColumn(viewport)
            mLeftColumn = newLeft
            UpdateLayout()
            If newLeft <> oldLeft Then RaiseEvent LeftChange(Me, New LeftChangeEventArgs(newLeft))
        End Sub

        ''' <summary>Makes row the topmost scrolling row shown.</summary>
        Public Sub SetViewportTopRow(ByVal viewport As Integer, ByVal row As Integer)
            Dim sheet = ActiveSheet
            If sheet Is Nothing Then Return
            mTopRow = Math.Max(sheet.FrozenRowCount, Math.Min(row, sheet.RowCount - 1))
            UpdateLayout()
        End Sub

        Public Function GetViewportLeftColumn(ByVal viewport As Integer) As Integer
            Dim sheet = ActiveSheet
            If sheet Is Nothing Then Return 0
            Return Math.Max(sheet.FrozenColumnCount, Math.Min(mLeftColumn, sheet.ColumnCount - 1))
        End Function

        Public Function GetViewportTopRow(ByVal viewport As Integer) As Integer
            Dim sheet = ActiveSheet
            If sheet Is Nothing Then Return 0
            Return Math.Max(sheet.FrozenRowCount, Math.Min(mTopRow, sheet.RowCount - 1))
        End Function

        ''' <summary>
        ''' Does nothing here; in Spread this changes which viewport is active.
        ''' </summary>
        Public Sub SetActiveViewport(ByVal viewport As Integer, ByVal row As Integer, ByVal column As Integer)
        End Sub

        Friend Sub SheetChanged(ByVal sheet As SheetView, ByVal layout As Boolean)
            If sheet IsNot ActiveSheet Then Return
            If layout Then UpdateLayout() Else Invalidate()
        End Sub

        Private Sub UpdateLayout()
            Dim sheet = ActiveSheet
            mSyncing = True
            Try
                If sheet Is Nothing OrElse Not sheet.Visible Then
                    mHScroll.Visible = False
                    mVScroll.Visible = False
                Else
                    mHScroll.Minimum = Math.Min(sheet.FrozenColumnCount, Math.Max(0, sheet.ColumnCount - 1))
                    mHScroll.Maximum = Math.Max(mHScroll.Minimum, sheet.ColumnCount - 1)
                    mHScroll.LargeChange = 1
                    mHScroll.Value = Math.Max(mHScroll.Minimum, Math.Min(GetViewportLeftColumn(0), mHScroll.Maximum))
                    mHScroll.Visible = True
                    mVScroll.Minimum = Math.Min(sheet.FrozenRowCount, Math.Max(0, sheet.RowCount - 1))
                    mVScroll.Maximum = Math.Max(mVScroll.Minimum, sheet.RowCount - 1)
                    mVScroll.LargeChange = 1
                    mVScroll.Value = Math.Max(mVScroll.Minimum, Math.Min(GetViewportTopRow(0), mVScroll.Maximum))
                    mVScroll.Visible = VerticalScrollBarPolicy <> ScrollBarPolicy.Never
                End If
            Finally
                mSyncing = False
            End Try
            Invalidate()
        End Sub

        ' Columns shown left to right: the frozen ones, then from the leftmost scrolling column.
        Private Function ShownColumns(ByVal sheet As SheetView) As List(Of Integer)
            Dim shown As New List(Of Integer)
            Dim left = GetViewportLeftColumn(0)
            For c As Integer = 0 To sheet.ColumnCount - 1
                If (c < sheet.FrozenColumnCount OrElse c >= left) AndAlso sheet.Columns(c).Visible Then shown.Add(c)
            Next
            Return shown
        End Function

        Private Function ShownRows(ByVal sheet As SheetView, ByVal height As Integer) As List(Of Integer)
            Dim shown As New List(Of Integer)
            Dim y As Single = 0
            Dim top = GetViewportTopRow(0)
            For r As Integer = 0 To sheet.RowCount - 1
                If y > height Then Exit For
                If (r < sheet.FrozenRowCount OrElse r >= top) AndAlso sheet.Rows(r).Visible Then
                    shown.Add(r)
                    y += sheet.Rows(r).Height
                End If
            Next
            Return shown
        End Function

        Private Function RowHeaderWidth(ByVal sheet As SheetView) As Integer
            If Not sheet.RowHeader.Visible Then Return 0
            Dim w As Single = 0
            For Each c In sheet.RowHeader.Columns.List
                If c.Visible Then w += c.Width
            Next
            Return CInt(w)
        End Function

        Private Function ColumnHeaderHeight(ByVal sheet As SheetView) As Integer
            If Not sheet.ColumnHeader.Visible Then Return 0
            Dim h As Single = 0
            For Each r In sheet.ColumnHeader.Rows.List
                If r.Visible Then h += r.Height
            Next
            Return CInt(h)
        End Function

        Private Shared Function ColumnLetters(ByVal index As Integer) As String
            Dim s As String = ""
            index += 1
            Do While index > 0
                s = Chr(Asc("A") + (index - 1) Mod 26) & s
                index = (index - 1) \ 26
            Loop
            Return s
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g = e.Graphics
            g.Clear(BackColor)
            Dim sheet = ActiveSheet
            If sheet Is Nothing OrElse Not sheet.Visible Then Return
            Dim area = ClientRectangle
            If mVScroll.Visible Then area.Width -= mVScroll.Width
            If mHScroll.Visible Then area.Height -= mHScroll.Height
            g.SetClip(area)
            Dim x0 = RowHeaderWidth(sheet)
            Dim y0 = ColumnHeaderHeight(sheet)
            Dim cols = ShownColumns(sheet)
            Dim rows = ShownRows(sheet, area.Height)
            Dim hdrBack = SystemColors.Control
            Using gridPen As New Pen(sheet.HorizontalGridLine.Color), hdrPen As New Pen(SystemColors.ControlDark)
                ' Column header rows.
                Dim y = 0
                For hr As Integer = 0 To sheet.ColumnHeader.RowCount - 1
                    If Not sheet.ColumnHeader.Visible Then Exit For
                    Dim hRow = sheet.ColumnHeader.Rows(hr)
                    Dim h = CInt(hRow.Height)
                    Dim x = x0
                    For Each c In cols
                        Dim w = CInt(sheet.Columns(c).Width)
                        Dim text = sheet.ColumnHeader.Cells(hr, c).Text
                        If text = "" AndAlso hr = sheet.ColumnHeader.RowCount - 1 Then
                            If sheet.ColumnHeader.AutoText = HeaderAutoText.Letters Then text = ColumnLetters(c)
                            If sheet.ColumnHeader.AutoText = HeaderAutoText.Numbers Then text = CStr(c + 1)
                        End If
                        DrawCell(g, New Rectangle(x, y, w, h), text, hdrBack, CellHorizontalAlignment.Center, hdrPen)
                        x += w
                    Next
                    y += h
                Next
                ' Corner.
                If x0 > 0 AndAlso y0 > 0 Then DrawCell(g, New Rectangle(0, 0, x0, y0), "", hdrBack, CellHorizontalAlignment.Center, hdrPen)
                ' Rows: header then cells.
                y = y0
                For Each r In rows
                    Dim row = sheet.Rows(r)
                    Dim h = CInt(row.Height)
                    If x0 > 0 Then
                        Dim label = row.Label
                        If label = "" AndAlso sheet.RowHeader.AutoText <> HeaderAutoText.Blank Then label = CStr(r + 1)
                        DrawCell(g, New Rectangle(0, y, x0, h), label, hdrBack, CellHorizontalAlignment.Center, hdrPen)
                    End If
                    Dim x = x0
                    For Each c In cols
                        Dim col = sheet.Columns(c)
                        Dim w = CInt(col.Width)
                        Dim cell As Cell = Nothing
                        row.CellMap.TryGetValue(c, cell)
                        Dim back = Color.White
                        If Not col.BackColor.IsEmpty Then back = col.BackColor
                        If Not row.BackColor.IsEmpty Then back = row.BackColor
                        Dim align = If(col.HorizontalAlignment <> CellHorizontalAlignment.General, col.HorizontalAlignment, row.HorizontalAlignment)
                        Dim text = ""
                        If cell IsNot Nothing Then
                            If Not cell.BackColor.IsEmpty Then back = cell.BackColor
                            If cell.HorizontalAlignment <> CellHorizontalAlignment.General Then align = cell.HorizontalAlignment
                            text = cell.Text
                            If align = CellHorizontalAlignment.General AndAlso IsNumeric(cell.Value) Then align = CellHorizontalAlignment.Right
                        End If
                        Dim rect As New Rectangle(x, y, w, h)
                        DrawCell(g, rect, text, back, align, gridPen)
                        If r = sheet.ActiveRowIndex AndAlso c = sheet.ActiveColumnIndex Then
                            g.DrawRectangle(Pens.Black, rect.X + 1, rect.Y + 1, rect.Width - 3, rect.Height - 3)
                        End If
                        x += w
                    Next
                    y += h
                Next
            End Using
        End Sub

        Private Sub DrawCell(ByVal g As Graphics, ByVal rect As Rectangle, ByVal text As String, ByVal back As Color, ByVal align As CellHorizontalAlignment, ByVal pen As Pen)
            Using b As New SolidBrush(back)
                g.FillRectangle(b, rect)
            End Using
            g.DrawRectangle(pen, rect.X, rect.Y, rect.Width - 1, rect.Height - 1)
            If text = "" Then Return
            Dim flags = TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine
            If align = CellHorizontalAlignment.Center Then flags = flags Or TextFormatFlags.HorizontalCenter
            If align = CellHorizontalAlignment.Right Then flags = flags Or TextFormatFlags.Right
            TextRenderer.DrawText(g, text, Font, Rectangle.Inflate(rect, -2, 0), ForeColor, flags)
        End Sub

        ''' <summary>The sheet row and column under a point: -1 for a header, -2 outside.</summary>
        Private Sub HitTest(ByVal p As Point, ByRef row As Integer, ByRef column As Integer, ByRef columnEdge As Integer)
            row = -2
            column = -2
            columnEdge = -1
            Dim sheet = ActiveSheet
            If sheet Is Nothing OrElse Not sheet.Visible Then Return
            Dim x0 = RowHeaderWidth(sheet)
            Dim y0 = ColumnHeaderHeight(sheet)
            Dim x = x0
            If p.X < x0 Then column = -1
            For Each c In ShownColumns(sheet)
                Dim w = CInt(sheet.Columns(c).Width)
                If Math.Abs(p.X - (x + w)) <= 3 AndAlso p.Y < y0 Then columnEdge = c
                If p.X >= x AndAlso p.X < x + w Then column = c
                x += w
            Next
            If p.Y < y0 Then
                row = -1
                Return
            End If
            Dim y = y0
            For Each r In ShownRows(sheet, ClientSize.Height)
                Dim h = CInt(sheet.Rows(r).Height)
                If p.Y >= y AndAlso p.Y < y + h Then row = r
                y += h
            Next
        End Sub

        ''' <summary>
        ''' Only a mouse click moves the active cell and raises EnterCell here, as no keys are
        ''' handled. In Spread the arrow keys and Tab move it too.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            Dim row, column, edge As Integer
            HitTest(e.Location, row, column, edge)
            Dim sheet = ActiveSheet
            If edge >= 0 AndAlso sheet.Columns(edge).Resizable Then
                mSizingColumn = edge
                mSizingStartX = e.X
                mSizingStartWidth = sheet.Columns(edge).Width
                Return
            End If
            If row >= 0 AndAlso column >= 0 Then
                sheet.ActiveRowIndex = row
                sheet.ActiveColumnIndex = column
                sheet.Models.Selection.LeadRow = row
                Invalidate()
                RaiseEvent EnterCell(Me, New EnterCellEventArgs(row, column))
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim sheet = ActiveSheet
            If mSizingColumn >= 0 Then
                sheet.Columns(mSizingColumn).Width = Math.Max(4, mSizingStartWidth + e.X - mSizingStartX)
                Return
            End If
            Dim row, column, edge As Integer
            HitTest(e.Location, row, column, edge)
            Cursor = If(edge >= 0 AndAlso sheet.Columns(edge).Resizable, Cursors.VSplit, Cursors.Default)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If mSizingColumn < 0 Then Return
            Dim column = mSizingColumn
            mSizingColumn = -1
            If ActiveSheet.Columns(column).Width <> mSizingStartWidth Then
                RaiseEvent ColumnWidthChanged(Me, New ColumnWidthChangedEventArgs({New ColumnWidthChangeExtents(column, column)}))
            End If
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            SetViewportTopRow(0, GetViewportTopRow(0) - Math.Sign(e.Delta) * 3)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            UpdateLayout()
        End Sub
    End Class

End Namespace
