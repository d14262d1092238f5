' The form fills a one-row, two-column Syncfusion grid, sizes its columns to its text, and shows a
' print preview of the grid from a button. The constructor calls LoadGrid after
' InitializeComponent, because the designer code creates the grid. While printing, the
' DrawCellDisplayText handler stops the grid's own text drawing for data columns and draws the
' text itself.
Imports Syncfusion.Windows.Forms
Imports Syncfusion.Windows.Forms.Grid
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Windows.Forms
Namespace syncfusion
Public Class Form1

   #Region "LoadGrid"
    Public Sub LoadGrid()
        Grid.RowCount = 1
        Grid.ColCount = 2

        Dim style1 As New GridStyleInfo
        style1.CellValue = "Short"
        Grid.Data(1, 1) = style1.Store

        Dim style2 As New GridStyleInfo
        style2.CellValue = "FullCellTextDoesntGetPrinted"
        Grid.Data(1, 2) = style2.Store

        Grid.Model.Refresh()
        ' The range starts at row 1, column 1, so the header row and header column are not
        ' measured.
        Grid.Model.ColWidths.ResizeToFit(GridRangeInfo.Cells(1, 1, Grid.RowCount, Grid.ColCount), GridResizeToFitOptions.None)
        Grid.Model.EndUpdate(True)
        Grid.Model.Options.ActivateCurrentCellBehavior = CType(4, GridCellActivateAction)

    End Sub
    #End Region

#Region "Initialization"
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        LoadGrid()
        'Add any initialization after the InitializeComponent() call

    End Sub
#End Region
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Try
            Dim pd As New GridPrintDocument(Grid, True)

            Dim preview As New PrintPreviewDialog
            preview.Document = pd
            preview.ShowDialog()
            preview.Dispose()
            pd.Dispose()


        Catch ex As Exception
            MessageBox.Show("An error occurred attempting to preview the grid - " & ex.Message)
        End Try

    End Sub

    Private Sub Grid_DrawCellDisplayText(ByVal sender As System.Object, ByVal e As Syncfusion.Windows.Forms.Grid.GridDrawCellDisplayTextEventArgs) Handles Grid.DrawCellDisplayText


        ' Column 0 is the row header, so only data columns are redrawn, and only while printing.
        If e.ColIndex > 0 And Grid.PrintingMode Then

            e.Cancel = True	' While printing, the text is drawn here in a slightly wider rectangle

            Dim rect As Rectangle = e.TextRectangle

            ' A 60-pixel text rectangle becomes 65 pixels, which gives the text extra room on the
            ' right edge.
            rect.Width = rect.Width + 5

            ' The last argument makes the text lay out right-to-left when the cell style's
            ' RightToLeft is Yes.
            Syncfusion.Windows.Forms.Grid.GridStaticCellRenderer.DrawText(e.Graphics, e.DisplayText, e.Style.GdipFont, rect, e.Style, _
            e.Style.TextColor, e.Style.RightToLeft = RightToLeft.Yes)

        End If

    End Sub
End Class
End Namespace
