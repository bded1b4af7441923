' Prints one tall drawing from a GraphicPrintingProvider across as many pages as it needs. Each
' page gets the provider's header at the top margin, a slice of the body clipped below the header,
' and a footer at the bottom margin. The body is shifted up one slice per page so the slices line
' up. Provider must be set before printing starts. The page count is fixed while the first page
' prints.
Imports System.Drawing.Printing

Public Class CustomPrinterDocument
    Inherits System.Drawing.Printing.PrintDocument

    Private c_PageNumber As Int32
    Private c_TotalPages As Int32

    Private c_Provider As GraphicPrintingProvider

    Public Sub New()
    End Sub

    Public Property PageNumber As Int32
        Get
            Return Me.c_PageNumber
        End Get
        Set(ByVal value As Int32)
            Me.c_PageNumber = value
        End Set
    End Property

    Public Property TotalPages As Int32
        Get
            Return Me.c_TotalPages
        End Get
        Set(ByVal value As Int32)
            Me.c_TotalPages = value
        End Set
    End Property

    Public Property Provider As GraphicPrintingProvider
        Get
            Return Me.c_Provider
        End Get
        Set(ByVal value As GraphicPrintingProvider)
            Me.c_Provider = value
        End Set
    End Property

    Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
        MyBase.OnBeginPrint(e)
        ' Resets the counter so the same document can be printed again; OnPrintPage increments it
        ' before drawing, so the first page is 1.
        Me.PageNumber = 0
    End Sub

    Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
        MyBase.OnPrintPage(e)
        Dim g As Graphics = e.Graphics

        Me.PageNumber += 1

        g.Clear(Color.White)
        ' Keeps the header inside the margins; the clip is reset straight after, so the header's
        ' returned height can size the body area.
        g.Clip = New Region(e.MarginBounds)

        Dim headerHeight As Point = Me.Provider.RenderHeader(g, e.MarginBounds.X, e.MarginBounds.Y)
        g.ResetClip()

        ' Each page moves the body up by the margin height and down by one header height, a net
        ' shift of one body slice. With Top 100, Height 1000 and header 50, page 1 gives 150 and
        ' page 2 gives -800, a step of 950.
        Dim textClip As New Rectangle(e.MarginBounds.X, e.MarginBounds.Top - e.MarginBounds.Height * (Me.PageNumber - 1) + headerHeight.Y * Me.PageNumber, e.MarginBounds.Width, e.MarginBounds.Height)

        Dim imagePrintClip As New Rectangle(e.MarginBounds.X, e.MarginBounds.Top + headerHeight.Y, e.MarginBounds.Width, e.MarginBounds.Height - headerHeight.Y)

        g.Clip = New Region(imagePrintClip)
        Me.Provider.Render(g, textClip.X, textClip.Y)

        If (Me.PageNumber = 1) Then
            ' For example, a body 2000 high with a 950 slice gives ceil(2.1) = 3 pages.
            Me.TotalPages = CInt(Math.Ceiling(Me.Provider.Size.Height / imagePrintClip.Height))
        End If

        g.ResetClip()

        Me.Provider.RenderFooter(g, e.MarginBounds.X, e.MarginBounds.Bottom, Me.PageNumber, Me.TotalPages)

        ' Continues until the page counter reaches the count fixed on page 1.
        e.HasMorePages = Me.PageNumber < Me.TotalPages
    End Sub
End Class

Public MustInherit Class GraphicPrintingProvider
    Public MustOverride Function RenderHeader(ByVal g As Graphics, ByVal x As Int32, ByVal y As Int32) As Point
    Public MustOverride Function Render(ByVal g As Graphics, ByVal x As Int32, ByVal y As Int32) As Point
    Public MustOverride Function RenderFooter(ByVal g As Graphics, ByVal x As Int32, ByVal y As Int32, ByVal pageNumber As Int32, ByVal totalPages As Int32) As Point
    Public MustOverride ReadOnly Property Size As Size
End Class
