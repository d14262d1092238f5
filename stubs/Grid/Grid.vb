' Stand-in for the grid library that Form1 uses, which no registry serves here (paid licence).
' Only the members Form1.vb and Form1.Designer.vb call; it keeps the cells' values, fits column
' widths to their text, and paints and prints the grid with row and column headers.
Namespace Syncfusion.Windows.Forms.Grid

    Public Enum GridSerializeCellsBehavior
        None
    End Enum

    Public Enum GridResizeToFitOptions
        None
    End Enum

    Public Enum GridCellActivateAction
        None
    End Enum

    Public Class GridControl
        Inherits Control
        Implements ISupportInitialize

        Friend Const RowHeight As Integer = 20
        Friend Const TextMargin As Integer = 2
        Private ReadOnly cells As New Dictionary(Of Point, GridStyleInfo)

        Public Event DrawCellDisplayText(ByVal sender As Object, ByVal e As GridDrawCellDisplayTextEventArgs)

        Public Sub New()
            Model = New GridModel(Me)
        End Sub

        Public Property RowCount As Integer
        Public Property ColCount As Integer
        Public Property PrintingMode As Boolean
        Public Property SerializeCellsBehavior As GridSerializeCellsBehavior
        Public Property SmartSizeBox As Boolean
        Public ReadOnly Property Model As GridModel

        Public ReadOnly Property ColWidths As GridColWidths
            Get
                Return Model.ColWidths
            End Get
        End Property

        Public Property Data(ByVal row As Integer, ByVal col As Integer) As GridStyleInfo
            Get
                Dim style As GridStyleInfo = Nothing
                Return If(cells.TryGetValue(New Point(col, row), style), style, New GridStyleInfo)
            End Get
            Set(ByVal value As GridStyleInfo)
                cells(New Point(col, row)) = value
                Invalidate()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Draw(e.Graphics, Point.Empty)
            MyBase.OnPaint(e)
        End Sub

        ' Draws every cell, headers included, from origin; a DrawCellDisplayText handler that
        ' sets Cancel draws the cell's text itself.
        Friend Sub Draw(ByVal g As Graphics, ByVal origin As Point)
            Dim y = origin.Y
            For row = 0 To RowCount
                Dim x = origin.X
                For col = 0 To ColCount
                    Dim cell As New Rectangle(x, y, ColWidths(col), RowHeight)
                    Dim header = row = 0 Or col = 0
                    Dim style = Data(row, col)
                    Dim text = If(row = 0, If(col = 0, "", col.ToString()), If(col = 0, row.ToString(), CStr(style.CellValue)))
                    g.FillRectangle(If(header, SystemBrushes.Control, SystemBrushes.Window), cell)
                    g.DrawRectangle(SystemPens.ControlDark, cell)
                    Dim e As New GridDrawCellDisplayTextEventArgs(g, text, Rectangle.Inflate(cell, -TextMargin, -TextMargin), style, col)
                    RaiseEvent DrawCellDisplayText(Me, e)
                    If Not e.Cancel Then
                        GridStaticCellRenderer.DrawText(g, text, style.GdipFont, e.TextRectangle, style, style.TextColor, style.RightToLeft = RightToLeft.Yes)
                    End If
                    x += cell.Width
                Next
                y += RowHeight
            Next
        End Sub
    End Class

    Public Class GridModel
        Private ReadOnly grid As GridControl

        Friend Sub New(ByVal grid As GridControl)
            Me.grid = grid
            ColWidths = New GridColWidths(grid)
        End Sub

        Public ReadOnly Property ColWidths As GridColWidths
        Public ReadOnly Property Options As New GridModelOptions

        Public Sub Refresh()
            grid.Invalidate()
        End Sub

        Public Sub EndUpdate(ByVal invalidate As Boolean)
            If invalidate Then grid.Invalidate()
        End Sub
    End Class

    Public Class GridModelOptions
        Public Property ActivateCurrentCellBehavior As GridCellActivateAction
    End Class

    Public Class GridColWidths
        Private ReadOnly grid As GridControl
        Private ReadOnly widths As New Dictionary(Of Integer, Integer)

        Friend Sub New(ByVal grid As GridControl)
            Me.grid = grid
        End Sub

        Default Public ReadOnly Property Item(ByVal col As Integer) As Integer
            Get
                Dim width As Integer
                Return If(widths.TryGetValue(col, width), width, If(col = 0, 35, 65))
            End Get
        End Property

        ' Sets each column of the range to the widest text of its cells in the range.
        Public Sub ResizeToFit(ByVal range As GridRangeInfo, ByVal options As GridResizeToFitOptions)
            ' The options argument is ignored in this stub, unlike the library, whose ResizeToFit
            ' changes how it sizes columns by the flags passed.
            Using image As New Bitmap(1, 1), g = Graphics.FromImage(image)
                For col = range.Left To range.Right
                    Dim width = 0
                    For row = range.Top To range.Bottom
                        Dim style = grid.Data(row, col)
                        width = Math.Max(width, CInt(Math.Ceiling(g.MeasureString(CStr(style.CellValue), style.GdipFont).Width)))
                    Next
                    widths(col) = width + 2 * GridControl.TextMargin
                Next
            End Using
            grid.Invalidate()
        End Sub
    End Class

    Public Class GridRangeInfo
        Friend Top, Left, Bottom, Right As Integer

        Public Shared Function Cells(ByVal top As Integer, ByVal left As Integer, ByVal bottom As Integer, ByVal right As Integer) As GridRangeInfo
            Return New GridRangeInfo With {.Top = top, .Left = left, .Bottom = bottom, .Right = right}
        End Function
    End Class

    Public Class GridStyleInfo
        Public Property CellValue As Object
        Public Property GdipFont As Font = Control.DefaultFont
        Public Property TextColor As Color = SystemColors.WindowText
        Public Property RightToLeft As RightToLeft = RightToLeft.No

        Public ReadOnly Property Store As GridStyleInfo
            Get
                Return DirectCast(MemberwiseClone(), GridStyleInfo)
            End Get
        End Property
    End Class

    Public Class GridDrawCellDisplayTextEventArgs
        Inherits CancelEventArgs

        Friend Sub New(ByVal graphics As Graphics, ByVal displayText As String, ByVal textRectangle As Rectangle, ByVal style As GridStyleInfo, ByVal colIndex As Integer)
            Me.Graphics = graphics
            Me.DisplayText = displayText
            Me.TextRectangle = textRectangle
            Me.Style = style
            Me.ColIndex = colIndex
        End Sub

        Public ReadOnly Property Graphics As Graphics
        Public ReadOnly Property DisplayText As String
        Public ReadOnly Property TextRectangle As Rectangle
        Public ReadOnly Property Style As GridStyleInfo
        Public ReadOnly Property ColIndex As Integer
    End Class

    Public Class GridStaticCellRenderer
        ' Draws text on one line in rect, clipped to it.
        Public Shared Sub DrawText(ByVal g As Graphics, ByVal text As String, ByVal font As Font, ByVal rect As Rectangle, ByVal style As GridStyleInfo, ByVal color As Color, ByVal rightToLeft As Boolean)
            Using brush As New SolidBrush(color), format As New StringFormat(If(rightToLeft, StringFormatFlags.DirectionRightToLeft, 0) Or StringFormatFlags.NoWrap)
                format.LineAlignment = StringAlignment.Center
                Dim state = g.Save()
                g.IntersectClip(rect)
                g.DrawString(text, font, brush, rect, format)
                g.Restore(state)
            End Using
        End Sub
    End Class

    ' Prints the grid on one page, with the grid's PrintingMode on while it prints. This
    ' stand-in takes the flag as given and always prints the whole grid.
    Public Class GridPrintDocument
        Inherits PrintDocument

        Private ReadOnly grid As GridControl

        Public Sub New(ByVal grid As GridControl, ByVal printWholeGrid As Boolean)
            Me.grid = grid
        End Sub

        Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            grid.PrintingMode = True
            Try
                grid.Draw(e.Graphics, e.MarginBounds.Location)
            Finally
                grid.PrintingMode = False
            End Try
        End Sub
    End Class
End Namespace
