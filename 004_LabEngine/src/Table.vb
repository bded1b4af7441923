''' <summary>
''' Lays out and draws a nested text table: header cells in Columns, body cells in a flat row-major
''' Cells list, and one optional sub-table under each body row. AutoSizeTable measures text to set
''' column widths, recurses into sub-tables, and then, at the top level only, can equalise column
''' widths across all sub-tables at the same depth and equalises row heights within each table.
''' Render draws the header, each row and its sub-table, indenting the sub-table and passing back
''' the point below it so drawing continues there. The widths shared by sub-tables at each depth are
''' kept in _SyncCellWidth, which lives on the table that starts the sizing.
''' </summary>
Public Class Table
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Header cells; their count is the row width that every index step through Cells uses.
    ''' </summary>
    Public Property Columns As New List(Of Cell)
    ' Index Formula: (Row * Columns) + Column
    Public Property Cells As New List(Of Cell)
    ''' <summary>
    ''' Render draws sub-table n indented under body row n; rows past the last sub-table get none.
    ''' </summary>
    Public Property SubTables As New List(Of Table)
    Public Property SyncColumnWidths As Boolean = True
    Public Property SuspendLayout As Boolean
    ''' <summary>
    ''' Set by Render through its backing field; True only while a render that has cells is in
    ''' progress.
    ''' </summary>
    Public ReadOnly Property IsRendering As Boolean
    ''' <summary>
    ''' Render rebuilds this list: one rectangle for the header row, then one per body row of this
    ''' table only, since sub-table rows go into the sub-table's own list.
    ''' </summary>
    Public Property RenderedRects As New List(Of Rectangle)

#Region "Methods - Public"
    ''' <summary>
    ''' New cells are appended to the end of Cells, so cells must be added row by row, left to
    ''' right, to fall under the intended column.
    ''' </summary>
    Public Function AddCell(text As String, Optional alignment As HorizontalAlignment = HorizontalAlignment.Left) As Cell
        Dim c As New Cell(text, alignment)

        Cells.Add(c)
        Return c
    End Function
    ''' <summary>
    ''' Setting Font after construction makes the cell recompute its height and clears its cached
    ''' text width.
    ''' </summary>
    Public Function AddCell(text As String, font As Font, Optional alignment As HorizontalAlignment = HorizontalAlignment.Left) As Cell
        Dim c As Cell = AddCell(text, alignment)
        c.Font = font
        Return c
    End Function

#Region "SetFonts"
    ''' <summary>
    ''' Children are called with True, so the font reaches every table in the subtree, not just
    ''' direct sub-tables.
    ''' </summary>
    Public Sub SetColumnsFont(font As Font, Optional includeChildren As Boolean = False)
        For Each c In Columns
            c.Font = font
        Next
        If includeChildren Then
            For Each t In SubTables
                t.SetColumnsFont(font, True)
            Next
        End If
    End Sub
    Public Sub SetCellsFont(font As Font, Optional includeChildren As Boolean = False)
        For Each c In Cells
            c.Font = font
        Next
        If includeChildren Then
            For Each t In SubTables
                t.SetCellsFont(font, True)
            Next
        End If
    End Sub
#End Region

#Region "SetColors"
    Public Sub SetColumnsColor(foreColor As Color, backColor As Color, Optional includeChildren As Boolean = False)
        For Each c In Columns
            c.ForeColor = foreColor
            c.BackColor = backColor
        Next
        If includeChildren Then
            For Each t In SubTables
                t.SetColumnsColor(foreColor, backColor, True)
            Next
        End If
    End Sub
    Public Sub SetCellsColor(foreColor As Color, backColor As Color, Optional includeChildren As Boolean = False)
        For Each c In Cells
            c.ForeColor = foreColor
            c.BackColor = backColor
        Next
        If includeChildren Then
            For Each t In SubTables
                t.SetCellsColor(foreColor, backColor, True)
            Next
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Copies each column's alignment onto the body cells beneath it.
    ''' </summary>
    Public Sub SyncCellsAlignment(Optional includeChildren As Boolean = False)
        ' x steps to each row's first index; with 3 columns and 6 cells it visits 0 and 3, and y
        ' then reaches cells 0–2 and 3–5, so Cells must hold whole rows.
        For x As Integer = 0 To Cells.Count - 1 Step Columns.Count
            For y = 0 To Columns.Count - 1
                Cells(x + y).Alignment = Columns(y).Alignment
            Next
        Next
        If includeChildren Then
            For Each t In SubTables
                t.SyncCellsAlignment(True)
            Next
        End If
    End Sub

    ''' <summary>
    ''' The parent pass must run first because the children pass only applies widths already
    ''' gathered for each depth.
    ''' </summary>
    Private Sub SyncColumnWidth()
        SyncCellWidth_Parent(Me)
        SyncCellWidth_Children(Me)
    End Sub
    ''' <summary>
    ''' Writes the gathered widths for this depth into every sub-table's column headers, then goes
    ''' one level deeper.
    ''' </summary>
    Private Sub SyncCellWidth_Children(t As Table, Optional level As Integer = 0)
        If t.SubTables.Count Then
            ' No entry means the parent pass never reached this depth, so there is nothing to
            ' apply below it.
            If _SyncCellWidth.ContainsKey(level) = False Then Exit Sub

            For Each s In t.SubTables
                For c = 0 To s.Columns.Count - 1
                    ' The array at this depth is as long as the widest sub-table seen there, so
                    ' index c is always in range.
                    s.Columns(c).CellWidth = _SyncCellWidth(level)(c)
                Next
            Next

            For Each s In t.SubTables
                SyncCellWidth_Children(s, level + 1)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Gathers, for each depth, the largest width of each column position across all sub-tables at
    ''' that depth.
    ''' </summary>
    Private Sub SyncCellWidth_Parent(t As Table, Optional level As Integer = 0)
        If t.SubTables.Count = 0 Then Exit Sub

        Dim cellWidths() As Integer
        If Not _SyncCellWidth.ContainsKey(level) Then
            ' An empty array, so the Math.Max below starts from length zero.
            ReDim cellWidths(-1)
            _SyncCellWidth.Add(level, cellWidths)
        End If
        ' The array grows to the widest sub-table met at this depth.
        cellWidths = _SyncCellWidth(level)
        ' Example: a stored length of 2 and sub-tables with 3 and 1 columns give Max(2, 3) - 1 =
        ' 2, a three-slot array with the old two values kept.
        ReDim Preserve cellWidths(Math.Max(cellWidths.Length, t.SubTables.Max(Function(s) s.Columns.Count)) - 1)
        ' ReDim Preserve makes a new array, so it has to be stored back or the dictionary would
        ' keep the old one.
        _SyncCellWidth(level) = cellWidths

        For Each s In t.SubTables
            For c = 0 To s.Columns.Count - 1
                ' Copy the new value into dictionary unless the value is the larger
                ' Which makes sure that the tables are as small as possible
                _SyncCellWidth(level)(c) = Math.Max(_SyncCellWidth(level)(c), s.Columns(c).CellWidth)
            Next
        Next

        For Each s In t.SubTables
            SyncCellWidth_Parent(s, level + 1)
        Next
    End Sub

    ''' <summary>
    ''' Passing -1 for globalMargin leaves every margin as it is; any other value overwrites all
    ''' header and body margins in the whole tree.
    ''' </summary>
    Public Sub AutoSizeTable(ByVal syncWidths As Boolean, Optional globalMargin As Integer = -1, Optional level As Integer = 0)
        Dim s As Size

        For x = 0 To Columns.Count - 1
            'Columns
            If globalMargin <> -1 Then
                Columns(x).Margin = globalMargin
            End If
            s = TextRenderer.MeasureText(Columns(x).Text, Columns(x).Font)
            ' The header text width plus the margin and a 10-pixel pad is the column's starting
            ' width.
            Columns(x).CellWidth = s.Width + Columns(x).Margin + 10

            'Cells
            For y = x To Cells.Count - 1 Step Columns.Count
                If globalMargin <> -1 Then
                    Cells(y).Margin = globalMargin
                End If
                s = TextRenderer.MeasureText(Cells(y).Text, Cells(y).Font)
                ' Each body cell in column x (indices x, x + Columns.Count, …) can only widen the
                ' column; with 3 columns, column 1 checks cells 1, 4, 7.
                Columns(x).CellWidth = Math.Max(Columns(x).CellWidth, s.Width + Cells(y).Margin + 10)
                ' A cell gets the column width as it stands at that point in the loop.
                Cells(y).CellWidth = Columns(x).CellWidth
            Next
        Next

        'Child Table
        For Each t In SubTables
            ' Children are sized first, so their widths exist before the top-level sync reads
            ' them.
            t.AutoSizeTable(syncWidths, globalMargin, level + 1)
        Next

        'Finalize and Sync
        If level = 0 Then
            ' Only the call at level 0 syncs, so the widths for every depth gather in the top
            ' table's dictionary.
            If syncWidths Then SyncColumnWidth()
            SyncCellsHeight()
        End If
    End Sub
    ''' <summary>
    ''' Every header cell takes the tallest header height and every body cell the tallest body
    ''' height, so all rows of one table share a single height; each sub-table is equalised on its
    ''' own.
    ''' </summary>
    Private Sub SyncCellsHeight(Optional level As Integer = 0)
        Dim hColumn As Integer
        Dim hCell As Integer
        For x = 0 To Columns.Count - 1
            hColumn = Math.Max(hColumn, Columns(x).Height)
            For y = x To Cells.Count - 1 Step Columns.Count
                hCell = Math.Max(hCell, Cells(y).Height)
            Next
        Next

        For x = 0 To Columns.Count - 1
            Columns(x).Height = hColumn
            For y = x To Cells.Count - 1 Step Columns.Count
                Cells(y).Height = hCell
            Next
        Next

        For Each s In SubTables
            s.SyncCellsHeight(level + 1)
        Next
    End Sub

    ''' <summary>
    ''' Turns on the bullet for the first cell of each row (indices 0, Columns.Count, 2 ×
    ''' Columns.Count, …).
    ''' </summary>
    Public Sub AutoBullet()
        For i = 0 To Cells.Count - 1 Step Columns.Count
            Cells(i).ShowBullet = True
        Next
    End Sub
#End Region

#Region "Rendering"
    ''' <summary>
    ''' Returns the bottom-left point under everything drawn, where a parent or caller goes on.
    ''' </summary>
    Public Function Render(g As Graphics, p As Point) As Point
        ' Returns the start point, so a parent goes on from there, and leaves RenderedRects as they
        ' were.
        If SuspendLayout Then Return p

        RenderedRects.Clear()
        ' A table with no body cells draws nothing, not even its header.
        If Cells.Count = 0 Then Return p

        _IsRendering = True
        Dim op As Point = p
        For Each col As Cell In Columns
            col.Render(g, op, col.CellWidth)
            op.X += col.CellWidth
        Next
        ' The header rectangle spans all column widths, with its height taken from the first
        ' header cell plus its margin.
        RenderedRects.Add(New Rectangle(p.X, p.Y, op.X - p.X, Columns(0).Height + Columns(0).Margin))
        op.X = p.X
        ' Example: starting at (10, 20) with a header 15 high and a margin of 4, body rows start
        ' at y = 39.
        op.Y += Columns(0).Height + Columns(0).Margin

        Dim y As Double
        For i = 0 To Cells.Count - 1 Step Columns.Count

            For xi = 0 To Columns.Count - 1
                ' Cell xi + i is column xi of the row that starts at flat index i.
                Cells(xi + i).Render(g, op, Columns(xi).CellWidth)
                op.X += Columns(xi).CellWidth
            Next
            RenderedRects.Add(New Rectangle(p.X, op.Y, op.X - p.X, Cells(i).Height + Columns(0).Margin))

            ' A sub-table is indented by twice the first column's margin.
            op.X = p.X + Columns(0).Margin * 2
            op.Y += Cells(i).Height + Columns(0).Margin

            ' i is always a multiple of Columns.Count, so this is the exact row number: with 3
            ' columns, i = 6 is row 2.
            y = i / Columns.Count
            If y < SubTables.Count Then
                ' The sub-table's returned point is taken as the new position, so the next row
                ' starts below the whole sub-table.
                op = SubTables(CInt(y)).Render(g, op)
                op.Y += Columns(0).Margin
            End If

            op.X = p.X
        Next

        ' By now op.X equals p.X, so this draws a vertical line down the table's left edge, then a
        ' short tick at the bottom.
        g.DrawLine(Pens.SteelBlue, p, op)
        g.DrawLine(Pens.SteelBlue, op.X, op.Y, op.X + Columns(0).Margin * 2, op.Y)
        op.Y += Columns(0).Margin

        _IsRendering = False
        Return op
    End Function
#End Region

    ''' <summary>
    ''' One drawable text cell, used both for headers and body cells; changing its text, font or
    ''' margin recomputes its height, and its text width is measured lazily on first draw.
    ''' </summary>
    Public Class Cell
#Region "Fields - Private"
        Private _text As String = ""
        Private _height As Integer
        Private _textwidth As Integer
        Private _cellWidth As Integer
        Private _font As Font
        Private _margin As Integer
        Private _stringFormat As StringFormat = StringFormat.GenericDefault

        ''' <summary>
        ''' Number of text lines, counted from line feeds in the text.
        ''' </summary>
        Private lines As Integer
        Private _triangleSize As Integer
#End Region

        ''' <summary>
        ''' The default font is built from a string looked up in StringTable at 9 points.
        ''' </summary>
        Public Sub New()
            Me.Font = New Font(StringTable.GetString(3905), 9.0F, FontStyle.Regular)
        End Sub
        Public Sub New(text As String, Optional alignment As HorizontalAlignment = HorizontalAlignment.Left, Optional showBullet As Boolean = False, Optional trimming As StringTrimming = StringTrimming.None)
            ' Chaining to New() sets Font first, so the Text setter's height calculation has a
            ' font to read.
            Me.New()
            Me.Text = text
            Me.Alignment = alignment
            Me.ShowBullet = showBullet
            Me.Trimming = trimming
        End Sub
        Public Sub New(text As String, font As Font, Optional alignment As HorizontalAlignment = HorizontalAlignment.Left, Optional showBullet As Boolean = False, Optional trimming As StringTrimming = StringTrimming.None)
            ' Font is set before Text for the same reason: CalculateHeight reads _font.Height.
            Me.Font = font
            Me.Text = text
            Me.Alignment = alignment
            Me.ShowBullet = showBullet
            Me.Trimming = trimming
        End Sub

#Region "Properties - Public"
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value
                ' Zero marks the width as not yet measured, so the next Render measures it again.
                _textwidth = 0
                CalculateHeight()
            End Set
        End Property

        Public Property Height As Integer
            Get
                Return _height
            End Get
            Set(value As Integer)
                _height = value
                ' CInt rounds halves to even: a height of 18 gives 4, a height of 22 gives 6.
                _triangleSize = CInt(_height / 4)
            End Set
        End Property

        Public Property Font As Font
            Get
                Return _font
            End Get
            Set(value As Font)
                _font = value
                _textwidth = 0
                CalculateHeight()
            End Set
        End Property

        Public Property Margin As Integer
            Get
                Return _margin
            End Get
            Set(value As Integer)
                _margin = value
                ' The margin is part of the height, so the height is recomputed.
                CalculateHeight()
            End Set
        End Property

        Public Property CellWidth As Integer
            Get
                Return _cellWidth
            End Get
            Set(value As Integer)
                _cellWidth = value
            End Set
        End Property

        Public Property Alignment As HorizontalAlignment
        Public Property Format As String
        Public Property ForeColor As Color = Color.Black
        Public Property BackColor As Color = Color.Transparent

        Public Enum BorderSide
            None = 0
            ''' <summary>
            ''' All combines the four sides to 15, and the border checks test each bit on its own.
            ''' </summary>
            All = Left Or Right Or Top Or Bottom
            Left = 1
            Right = 2
            Top = 4
            Bottom = 8
        End Enum
        Public Property Border As BorderSide = BorderSide.None
        Public Property BorderColor As Color = Color.SlateGray
        Public Property BorderSize As Integer = 1
        Public Property ShowBullet As Boolean = False
        Public Property Trimming As StringTrimming = StringTrimming.None
        Public Property AutoScroll As Boolean = False
#End Region

#Region "Fields - AutoScroll"
        Private _TextRenderingOffset As Double = 0
        Private _TextRenderingSpeed As Double = 1.2
        Private _TextRenderingDelay As Integer = 250
        Private _TextRenderingGap As Integer = 60
#End Region

#Region "Methods - Private"
        Private Sub CalculateHeight()
            If _text.Contains(vbLf) Then
                lines = 0
                Dim i As Integer = 0
                Do
                    lines += 1
                    ' IndexOf returns -1 when no line feed is left, which makes i zero and ends
                    ' the loop; "a" & vbLf & "b" gives 2 lines, and a trailing line feed adds a
                    ' line.
                    i = Text.IndexOf(vbLf, i)
                    i += 1
                Loop While i <> 0
            Else
                lines = 1
            End If

            ' Example: a font 15 high, 2 lines and a margin of 4 give a height of 34 and a
            ' triangle size of CInt(8.5) = 8.
            _height = _font.Height * lines + _margin
            _triangleSize = CInt(_height / 4)
        End Sub

#End Region

#Region "Methods - Public"
        ''' <summary>
        ''' The background uses the cell's own CellWidth, while the right border and centred or
        ''' right-aligned text use colWidth, which Table.Render takes from the column header.
        ''' </summary>
        Public Sub Render(g As Graphics, p As Point, colWidth As Integer) 'p is the TopLeft point of the Cell
            Using b As New SolidBrush(BackColor)
                g.FillRectangle(b, p.X, p.Y, _cellWidth - 1, _height)
            End Using

            If Border <> BorderSide.None AndAlso BorderSize > 0 Then
                Using p1 As New Pen(BorderColor, BorderSize)
                    If (Border And BorderSide.Left) = BorderSide.Left Then g.DrawLine(p1, p.X, p.Y, p.X, p.Y + _height)
                    If (Border And BorderSide.Right) = BorderSide.Right Then g.DrawLine(p1, p.X + colWidth, p.Y, p.X + colWidth, p.Y + _height)
                    If (Border And BorderSide.Top) = BorderSide.Top Then g.DrawLine(p1, p.X, p.Y, p.X + colWidth, p.Y)
                    If (Border And BorderSide.Bottom) = BorderSide.Bottom Then g.DrawLine(p1, p.X, p.Y + _height, p.X + colWidth, p.Y + _height)
                End Using
            End If

            ' Measured on the first draw after the text or font is set, and reused afterwards.
            If _textwidth = 0 Then _textwidth = CInt(g.MeasureString(_text, _font).Width)
            ' Reset on every draw because the auto-scroll branch turns trimming off for its own
            ' draws.
            _stringFormat.Trimming = Trimming
            Using b As New SolidBrush(ForeColor)
                Select Case Alignment
                    Case HorizontalAlignment.Left
                        ' The text block is centred vertically: with a height of 34 and two
                        ' 15-pixel lines it starts 2 pixels below p.Y.
                        Dim r As New RectangleF(p.X + _margin, p.Y + (_height / 2) - (_font.Height * lines) / 2, _cellWidth, _height)
                        If AutoScroll Then
                            ' Drawing is clipped to the cell less its margin and both border
                            ' widths, so scrolled text cannot spill out.
                            r.Width -= _margin + BorderSize * 2
                            _stringFormat.Trimming = StringTrimming.None
                            g.Clip = New Region(r)

                            If _textwidth > _cellWidth Then
                                ' The 250-step delay counts down one per draw and never resets, so
                                ' only the first scroll waits; after that the offset grows 1.2
                                ' pixels a draw and wraps to 0 once it passes the text width plus
                                ' the 60-pixel gap.
                                If _TextRenderingDelay <= 0 Then ' Delay Finished increase scroll
                                    If _TextRenderingOffset >= _textwidth + _TextRenderingGap Then
                                        _TextRenderingOffset = 0
                                    Else
                                        _TextRenderingOffset += _TextRenderingSpeed
                                    End If
                                Else
                                    _TextRenderingDelay -= 1
                                End If
                            End If

                            r.X -= _TextRenderingOffset
                            ' The rectangle is doubled so the shifted text still has room and is
                            ' not trimmed inside it.
                            r.Width *= 2

                            g.DrawString(_text, _font, b, r, _stringFormat)
                            ' Once the text has moved past the triangle size, a second copy is
                            ' drawn one text width plus the gap to the right, with a triangle in
                            ' the gap, so the text appears to loop.
                            If _TextRenderingOffset > _triangleSize Then
                                r.X += _textwidth + _TextRenderingGap
                                GraphicsHelpers.DrawTriangle(g, b, r.X - _TextRenderingGap / 2 - _triangleSize, r.Y + _triangleSize + _triangleSize / 2, _triangleSize, _triangleSize)
                                g.DrawString(_text, _font, b, r, _stringFormat)
                            End If
                            g.ResetClip()
                        Else
                            g.DrawString(_text, _font, b, r, _stringFormat)
                        End If
                    Case HorizontalAlignment.Center
                        ' Centred text starts half its measured width left of the column's
                        ' midpoint.
                        g.DrawString(_text, _font, b, New RectangleF(p.X + (colWidth / 2) - _textwidth / 2, p.Y + (_height / 2) - (_font.Height * lines) / 2, _cellWidth, _height), _stringFormat)
                    Case HorizontalAlignment.Right
                        g.DrawString(_text, _font, b, New RectangleF(p.X + colWidth - _textwidth - _margin, p.Y + (_height / 2) - (_font.Height * lines) / 2, _cellWidth, _height), _stringFormat)
                End Select

                If ShowBullet Then
                    ' A 4 by 4 square at the left edge, centred on the cell's half height.
                    g.FillRectangle(Brushes.SteelBlue, p.X, p.Y - 2 + _height \ 2, 4, 4)
                End If
            End Using
        End Sub
#End Region

    End Class
#Region "Fields - Private"
    ''' <summary>
    ''' Maps sub-table depth (0 for the direct sub-tables of this table) to the widest width seen
    ''' for each column position; entries stay between calls, so a stored width never gets smaller.
    ''' </summary>
    Dim _SyncCellWidth As New Dictionary(Of Integer, Integer()) ' Index Level

#End Region


End Class
