Imports System.Drawing
Imports System.IO
Imports LabEngine
Imports LabEngine.FieldTypes
Imports Xunit

Public Class LabEngineFormTests

    ''' <summary>
    ''' A field holding one part of every kind, with borders, extras and a binding.
    ''' </summary>
    Private Shared Function NewProject(db As LabData) As Project
        ' The second argument is True only when a database is passed.
        Dim p As New Project(db, db IsNot Nothing) With {.Name = "Blood", .Size = New Size(300, 1400)}
        Dim f As New Field(p)
        f.BoundsBorder.BorderSize = 2
        f.Extras.Add(New BaseItem.Extra("Section", "A"))
        Dim shape As New Shape(p) With {.ShapeType = Shape.ShapeTypes.Ellipse}
        shape.ShapeBorder.BorderColor = Color.Blue
        ' The blank 4x4 bitmap gives the Image part a picture to save and draw.
        Dim img As New FieldTypes.Image(p) With {.Picture = New Bitmap(4, 4)}
        ' Seven kinds of part go into one field, the count the round-trip test expects. Types(1)
        ' is the Text part and Types(6) the Image part.
        For Each t As FieldType In {New FieldTypes.Label(p), New Text(p), New FieldTypes.CheckBox(p) With {.Value = True}, New Range(p), New Multi(p), shape, img}
            ' Every part gets a border, a radius and an extra naming its kind, so the round trip
            ' covers borders and extras on every kind.
            t.BoundsBorder.BorderSize = 1
            t.BoundsBorder.BorderRadius = 4
            t.Extras.Add(New BaseItem.Extra("Kind", t.Type.ToString))
            f.Types.Add(t)
        Next
        ' Only the Text part is bound, to Clients.
        f.Types(1).Binding.Source = Binding.BindSource.Clients
        p.Fields.Add(f)
        Return p
    End Function

    <Fact>
    Public Sub ProjectWithEveryFieldTypeLoadsBackEqualFromBytesFileAndClone()
        Dim p = NewProject(Nothing)
        ' The field's outer bounds follow its last part, wherever it was placed.
        p.Fields(0).Types(6).Location = New Point(40, 900)
        CType(p.Fields(0).Types(1), Text).ValueWrittenLanguage = NumberToText.Languages.English
        p.Fields(0).Types(0).WordWrap = True
        Dim file = Path.GetTempFileName()
        p.Save(file)
        ' An unset text is written as <X /> and comes back as "", written as <X></X>.
        Dim xml = Function(pr As Project) System.Text.RegularExpressions.Regex.Replace(pr.ToXML.ToString, "<(\w+) />", "<$1></$1>")
        ' The copy made from bytes, the one loaded from the file, and the clone must each match
        ' the original's XML.
        For Each copy In {Project.FromByteArray(Nothing, p.ToByteArray(True), True, False), Project.Load(Nothing, file), CType(p.Clone, Project)}
            Assert.Equal(7, copy.GetAllFieldTypes(True).Count)
            Assert.Equal(NumberToText.Languages.English, CType(copy.Fields(0).Types(1), Text).ValueWrittenLanguage)
            ' WordWrap is set on the label, so NoWrap must still be absent from its format after
            ' each round trip.
            Assert.False(copy.Fields(0).Types(0).TextFormat.FormatFlags.HasFlag(StringFormatFlags.NoWrap))
            Assert.Equal(xml(p), xml(copy))
        Next
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub AnUnsetItemEqualsNothing()
        Dim item As Field = Nothing
        ' = between class values compiles only with a declared operator, so this checks how that
        ' operator treats a Nothing operand.
        Assert.True(item = Nothing)
    End Sub

    <Fact>
    Public Sub RenderDrawsEveryPartAndProjectPrinterPrintsToPdf()
        Dim p = NewProject(Nothing)
        ' The bitmap is the project's full 300x1400 size, so the part placed at y 900 falls inside
        ' it.
        Using bmp As New Bitmap(p.Size.Width, p.Size.Height), g = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            p.Render(g)
            ' A part that throws is drawn as red error text instead.
            For Each t In p.GetAllFieldTypes(True)
                ' Intersect clips each part to the bitmap so GetPixel stays in range. A part
                ' entirely outside gives an empty rectangle, and the check then fails.
                Dim r = Rectangle.Intersect(t.Bounds, New Rectangle(Point.Empty, bmp.Size))
                Dim drawn = Enumerable.Range(r.Left, r.Width).Any(Function(x) Enumerable.Range(r.Top, r.Height).Any(Function(y) bmp.GetPixel(x, y).ToArgb <> Color.White.ToArgb))
                Assert.True(drawn, t.Type.ToString)
            Next
            ' Only the top 300 rows are searched for red error text.
            Assert.DoesNotContain(Color.Red.ToArgb, From x In Enumerable.Range(0, bmp.Width) From y In Enumerable.Range(0, 300) Select bmp.GetPixel(x, y).ToArgb)

            ' The first page shows the form's top inside the page's margins.
            Using page As New Bitmap(850, 1100), pg = Graphics.FromImage(page)
                pg.Clear(Color.White)
                ' The page bounds are 850x1100 with margins starting at 100,100 and sized 650x900.
                Call New PagePrinter With {.Project = p}.PrintPage(pg, New Rectangle(100, 100, 650, 900))
                Dim inked = Function(b As Bitmap, left As Integer, top As Integer) (From x In Enumerable.Range(0, 300) From y In Enumerable.Range(0, 900) Where b.GetPixel(left + x, top + y).ToArgb <> Color.White.ToArgb).Count
                ' inked counts non-white pixels in a 300x900 window. Equal counts mean the page
                ' shows the render's top 900 rows, shifted by the 100,100 margin.
                Assert.Equal(inked(bmp, 0, 0), inked(page, 100, 100))
            End Using
        End Using

        ' cups-pdf writes to ~/PDF; a project taller than a page prints on two pages.
        Dim pdfDir = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        ' The files already there are counted first, so a file left by an earlier run is not taken
        ' as this print.
        Dim before = If(Directory.Exists(pdfDir), Directory.GetFiles(pdfDir).Length, 0)
        Dim printer As New ProjectPrinter With {.Project = p}
        printer.PrinterSettings.PrinterName = "PDF"
        printer.Print()
        ' The test waits up to 30 seconds for at least one new file.
        Assert.True(WaitFor(Function() Directory.Exists(pdfDir) AndAlso Directory.GetFiles(pdfDir).Length > before, 30))
    End Sub

    <Fact>
    Public Sub RangeShowsItsLimitsAndMultiFillsOnlyItsOwnBounds()
        Dim p As New Project(Nothing, False)
        Dim range As New Range(p) With {.Caption = "Age", .Min = 2, .Max = 8}
        ' [^M]* allows any text between "2" and " Max: 8" as long as it holds no M.
        Assert.Matches("^Age Min: 2[^M]* Max: 8", range.FullString)
        Dim multi As New Multi(p) With {.Bounds = New Rectangle(100, 100, 100, 30), .ValueBackColor = Color.Red}
        Using bmp As New Bitmap(300, 300), g = Graphics.FromImage(bmp)
            multi.Render(g)
            ' Red pixels are counted only outside Multi's bounds, and there must be none.
            Assert.Equal(0, (From x In Enumerable.Range(0, 300) From y In Enumerable.Range(0, 300) Where Not multi.Bounds.Contains(x, y) AndAlso bmp.GetPixel(x, y).ToArgb = Color.Red.ToArgb).Count)
        End Using
    End Sub

    <Fact>
    Public Sub TableSyncsUnevenSubTablesDrawsPastASuspendedOneAndRemeasuresNewText()
        Dim t As New Table
        t.Columns.Add(New Table.Cell("A"))
        ' One column with two cells gives the two rows that the sub-tables sit under.
        t.AddCell("1") : t.AddCell("2")
        For Each n In {1, 2}
            Dim s As New Table
            ' Sub-table n gets n columns, each with one "x" cell, so the two sub-tables have 1 and
            ' 2 columns.
            For i = 1 To n : s.Columns.Add(New Table.Cell("C" & i)) : s.AddCell("x") : Next
            t.SubTables.Add(s)
        Next
        ' Sub-tables of one depth with 1 and 2 columns share their widths.
        t.AutoSizeTable(True)
        Assert.Equal(t.SubTables(1).Columns(0).CellWidth, t.SubTables(0).Columns(0).CellWidth)
        ' The row after a suspended sub-table comes below the row before it.
        t.SubTables(0).SuspendLayout = True
        Using bmp As New Bitmap(200, 200), g = Graphics.FromImage(bmp)
            t.Render(g, New Point(50, 50))
            ' RenderedRects(1) is the row before the suspended sub-table and RenderedRects(2) the
            ' row after it.
            Assert.True(t.RenderedRects(2).Y > t.RenderedRects(1).Y)
            ' Right-aligned text set after a draw still ends at its cell's right edge.
            Dim cell As New Table.Cell("1", HorizontalAlignment.Right) With {.CellWidth = 100}
            cell.Render(g, Point.Empty, 100)
            cell.Text = "WWWWWWWW"
            g.Clear(Color.White)
            cell.Render(g, Point.Empty, 100)
            ' x from 102 to 199 in the top 40 rows must stay white, so the longer text was
            ' measured again rather than placed by the old width.
            Assert.Equal(0, (From x In Enumerable.Range(102, 98) From y In Enumerable.Range(0, 40) Where bmp.GetPixel(x, y).ToArgb <> Color.White.ToArgb).Count)
        End Using
    End Sub

    ''' <summary>
    ''' PagePrinter exposes the protected OnPrintPage, so one page can be drawn into a bitmap
    ''' without a printer. The 850x1100 page bounds match the test page.
    ''' </summary>
    Private Class PagePrinter
        Inherits ProjectPrinter
        Public Sub PrintPage(g As Graphics, margins As Rectangle)
            OnPrintPage(New Printing.PrintPageEventArgs(g, margins, New Rectangle(0, 0, 850, 1100), New Printing.PageSettings))
        End Sub
    End Class

    <Fact>
    Public Sub InitBindingsValuesFillsBoundPartsFromClientAndOperatorLabels()
        ResetDatabase()
        Using db As New LabData
            Seed(db, "Ana", "Jane")
            ' The project gets the database with True, so its bindings can be read from it.
            Dim p As New Project(db, True)
            Dim f As New Field(p)
            For Each source In {Binding.BindSource.Clients, Binding.BindSource.Operators}
                Dim t As New Text(p)
                f.Types.Add(t)
                t.Binding.Source = source
                ' Both parts bind to the field called Name in their source's field list.
                t.Binding.Field = t.Binding.Fields.First(Function(fi) fi.Name = "Name")
            Next
            p.Fields.Add(f)
            ' The project is rebuilt from its bytes with the database before InitBindingsValues
            ' fills the bound values.
            Dim run = Project.FromByteArray(db, p.ToByteArray(True), True, True)
            run.InitBindingsValues(True)
            ' The client's value comes before the operator's, in the order the parts were added.
            Assert.Equal({"Jane", "Ana"}, From t In run.GetAllFieldTypes(True) Select DirectCast(t, Text).ValueFormatted)
        End Using
    End Sub

    <Fact>
    Public Sub WrittenNumberShowsTheNumberInWords()
        Dim t As New Text(New Project(Nothing, False)) With {.ValueFormatType = TypeValueBase.FormatTypes.WrittenNumber, .Value = "1234"}
        t.ValueWrittenLanguage = NumberToText.Languages.English
        Assert.Equal("One Thousand, Two Hundred, Thirty Four", t.ValueFormatted)
        t.ValueWrittenLanguage = NumberToText.Languages.Spanish
        Assert.Equal("Mil Doscientos Treinta y Cuatro", t.ValueFormatted)
        t.Value = "21000"
        Assert.Equal("Veintiuno Mil", t.ValueFormatted)
        t.ValueWrittenLanguage = NumberToText.Languages.English
        t.Value = "300"
        Assert.Equal("Three Hundred", t.ValueFormatted)
        ' The decimals keep their leading zero, whatever the machine's decimal separator.
        Assert.Equal("Twelve point Zero Five ", NumberToText.Convert(12.05, NumberToText.Languages.English))
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' es-ES writes decimals with a comma. An answer of "Five" shows Convert reads the decimals
        ' without relying on the thread's separator.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        Try
            Assert.Equal("Twelve point Five ", NumberToText.Convert(12.5, NumberToText.Languages.English))
        Finally
            ' The culture is restored in Finally, so later tests on this thread keep theirs even
            ' if the assertion fails.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

End Class
