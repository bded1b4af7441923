' Prints a Project across as many pages as its height needs, drawing the whole project on every
' page and shifting it up one margin height per page. OnBeginPrint resets the page index so each
' print job starts from the top, and OnPrintPage clips to the margins, renders, then advances the
' index.
Imports System
Imports System.Drawing.Printing
Imports System.Drawing

Public Class ProjectPrinter
    Inherits PrintDocument

    Public Property Project() As Project
        Get
            Return Me.m_project
        End Get
        Set(ByVal value As Project)
            Me.m_project = value
        End Set
    End Property
    Private m_project As Project
    Private m_printingImage As System.Drawing.Bitmap
    Private m_currentPageIndex As Integer
    Private m_numberOfPages As Integer

    Protected Overrides Sub OnBeginPrint(ByVal e As System.Drawing.Printing.PrintEventArgs)
        MyBase.OnBeginPrint(e)
        'reset PageIndex
        Me.m_currentPageIndex = 0
    End Sub

    Protected Overrides Sub OnPrintPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        MyBase.OnPrintPage(e)
        Dim G As Graphics = e.Graphics

        Dim projectRectangleOfPageArea As Rectangle = e.MarginBounds
        ' The form starts at the left margin. Each page shifts the drawing up one margin height,
        ' e.g. margin top 100 and height 1000: page index 1 draws at Y = 100 - 1000 = -900,
        ' clipped to the margins.
        projectRectangleOfPageArea.Y = e.MarginBounds.Top - e.MarginBounds.Height * Me.m_currentPageIndex
        G.Clip = New Region(e.MarginBounds)
        G.TranslateTransform(projectRectangleOfPageArea.X, projectRectangleOfPageArea.Y)
        Me.m_project.Render(G)
        G.ResetTransform()
        G.ResetClip()

        Me.m_currentPageIndex += 1
        ' The page count is the project height over the margin height, rounded up, e.g. 2,500 over
        ' 1,000 gives 3, so printing stops after the third page.
        Me.m_numberOfPages = CInt(Math.Ceiling(Me.m_project.Size.Height / e.MarginBounds.Height))
        e.HasMorePages = (Me.m_currentPageIndex < Me.m_numberOfPages)
    End Sub

    Public Shared Function PageSizeToSize(ByVal targetProject As Project, ByVal pageSize As Printing.PaperSize) As Size

        Dim p As New Point(pageSize.Width, pageSize.Height)
        ' PaperSize is measured in hundredths of an inch, so the sizes go through ConvertUnits as
        ' pixels at 100 per inch to get inches, then back to pixels with the project's own
        ' conversion.
        Dim PointInInches As PointF = targetProject.ConvertUnits(p, LabEngine.Project.DesignerSettings.Units.Pixels, LabEngine.Project.DesignerSettings.Units.Inches, 100, 100)
        Dim PointInPixels As PointF = targetProject.ConvertUnits(PointInInches, LabEngine.Project.DesignerSettings.Units.Inches, LabEngine.Project.DesignerSettings.Units.Pixels)
        Return New Size(CInt(PointInPixels.X), CInt(PointInPixels.Y))

    End Function

End Class
