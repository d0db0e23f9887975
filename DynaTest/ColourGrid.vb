Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms

Namespace Global.Torrenix.CommonCsLib

    ''' <summary>
    ''' A grid of 40 colour cells, 8 across. Pressing a cell makes its colour SelectedColor (before
    ''' Click is raised); the cell of SelectedColor is framed.
    ''' </summary>
    Public Class ColourGrid
        Inherits Control

        ''' <summary>
        ''' Cells are laid out row by row, eight to a row, each CellSize pixels square.
        ''' </summary>
        Private Const Columns As Integer = 8
        Private Const CellSize As Integer = 18
        Private Shared ReadOnly Palette() As Integer = {
            &H0, &H993300, &H333300, &H3300, &H3366, &H80, &H333399, &H333333,
            &H800000, &HFF6600, &H808000, &H8000, &H8080, &HFF, &H666699, &H808080,
            &HFF0000, &HFF9900, &H99CC00, &H339966, &H33CCCC, &H3366FF, &H800080, &H999999,
            &HFF00FF, &HFFCC00, &HFFFF00, &HFF00, &HFFFF, &HCCFF, &H993366, &HC0C0C0,
            &HFF99CC, &HFFCC99, &HFFFF99, &HCCFFCC, &HCCFFFF, &H99CCFF, &HCC99FF, &HFFFFFF}

        Private mclrSelected As Color = Color.Empty

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint, True)
            ' For 40 palette entries this gives 5 rows, so the control is 8*18+1 = 145 by 5*18+1 =
            ' 91 pixels.
            Size = New Size(Columns * CellSize + 1, (Palette.Length \ Columns) * CellSize + 1)
        End Sub

        Public Property SelectedColor() As Color
            Get
                Return mclrSelected
            End Get
            Set(ByVal value As Color)
                ' The setter repaints, so the frame moves whether the colour comes from a press or
                ' from code.
                mclrSelected = value
                Invalidate()
            End Set
        End Property

        Private Shared Function CellColour(ByVal iCell As Integer) As Color
            ' Palette entries carry no alpha byte, so alpha is forced to 255; without it every
            ' cell would be fully transparent.
            Return Color.FromArgb(255, Color.FromArgb(Palette(iCell)))
        End Function

        Private Shared Function CellBounds(ByVal iCell As Integer) As Rectangle
            ' Example: cell 10 is column 10 Mod 8 = 2 and row 10 \ 8 = 1, so its rectangle starts
            ' at (36, 18).
            Return New Rectangle((iCell Mod Columns) * CellSize, (iCell \ Columns) * CellSize, CellSize, CellSize)
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            e.Graphics.Clear(SystemColors.Menu)
            For iCell As Integer = 0 To Palette.Length - 1
                Dim rcCell As Rectangle = CellBounds(iCell)
                Using brCell As New SolidBrush(CellColour(iCell))
                    ' The swatch is inset 3 pixels on each side, leaving the outer ring free for
                    ' the selection frame.
                    e.Graphics.FillRectangle(brCell, Rectangle.Inflate(rcCell, -3, -3))
                End Using
                e.Graphics.DrawRectangle(SystemPens.ControlDark, Rectangle.Inflate(rcCell, -3, -3))
                ' ARGB values are compared rather than Color objects, so a named colour matches a
                ' palette cell with the same value; a colour whose alpha is not 255 never matches.
                If CellColour(iCell).ToArgb() = mclrSelected.ToArgb() Then
                    e.Graphics.DrawRectangle(SystemPens.Highlight, rcCell.X, rcCell.Y, CellSize - 1, CellSize - 1)
                End If
            Next
            MyBase.OnPaint(e)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            For iCell As Integer = 0 To Palette.Length - 1
                ' Cells do not overlap, so at most one matches; a press outside every cell leaves
                ' the selection unchanged.
                If CellBounds(iCell).Contains(e.Location) Then SelectedColor = CellColour(iCell)
            Next
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            ' .NET's ToolStripControlHost raises its own Click on its control's Click; Mono's does
            ' not, so here the hosting item is clicked instead.
            Dim tsOwner As ToolStrip = TryCast(Parent, ToolStrip)
            ' Continues only when the parent is a ToolStrip and the Mono runtime type is found.
            If tsOwner Is Nothing OrElse Type.GetType("Mono.Runtime") Is Nothing Then Return
            For Each tsiItem As ToolStripItem In tsOwner.Items
                ' Every host item whose hosted control is this grid is clicked, not just the
                ' first.
                If TypeOf tsiItem Is ToolStripControlHost AndAlso DirectCast(tsiItem, ToolStripControlHost).Control Is Me Then
                    tsiItem.PerformClick()
                End If
            Next
        End Sub
    End Class

End Namespace
