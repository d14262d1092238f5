''' <summary>
''' Builds Form1 and checks its grid in two ways. The first test checks the start-up cell values and
''' the fitted width of column two. The second records PrintingMode, column and Cancel at each
''' DrawCellDisplayText raise, once while a GridPrintDocument prints to a preview controller and
''' once while the grid paints into a bitmap.
''' </summary>
Public Class Form1Tests

    <Fact>
    Public Sub StartFillsRowOneAndFitsColumnTwoToItsText()
        Using form As New Form1
            Dim grid = DirectCast(form.Controls("Grid"), GridControl)
            Dim style = grid.Data(1, 2)
            Assert.Equal("Short", grid.Data(1, 1).CellValue)
            Assert.Equal("FullCellTextDoesntGetPrinted", style.CellValue)
            Using image As New Bitmap(1, 1), g = Graphics.FromImage(image)
                ' The fitted width must be at least the measured text width and at most 300, so
                ' the text is neither clipped nor the column far too wide.
                Assert.InRange(grid.ColWidths(2), g.MeasureString(CStr(style.CellValue), style.GdipFont).Width, 300)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub PreviewPageHasForm1DrawCellTextButNotRowHeadersNorOnScreen()
        Using form As New Form1
            Dim grid = DirectCast(form.Controls("Grid"), GridControl)
            Dim seen As New List(Of (Printing As Boolean, Col As Integer, Cancel As Boolean))
            AddHandler grid.DrawCellDisplayText, Sub(sender, e) seen.Add((grid.PrintingMode, e.ColIndex, e.Cancel))
            Dim controller As New PreviewPrintController
            Dim document As New GridPrintDocument(grid, True) With {.PrintController = controller}
            document.Print()
            Assert.Single(controller.GetPreviewPageInfo())
            Assert.False(grid.PrintingMode)
            Using image As New Bitmap(grid.Width, grid.Height)
                grid.DrawToBitmap(image, grid.ClientRectangle)
            End Using
            ' Two rows of three cells, headers included: once printed, once on screen.
            Assert.Equal(6, seen.Where(Function(cell) cell.Printing).Count())
            Assert.Equal(12, seen.Count)
            ' Cancel must be true exactly for printed cells outside the header column, so on
            ' screen and in the row headers the grid draws the text itself.
            Assert.All(seen, Sub(cell) Assert.Equal(cell.Printing AndAlso cell.Col > 0, cell.Cancel))
        End Using
    End Sub
End Class
