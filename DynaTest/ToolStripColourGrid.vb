' Hosts a ColourGrid as a tool strip item, passing its selected colour through and closing the
' owning drop-down once the grid is clicked.
Imports Torrenix.CommonCsLib

Public Class ToolStripColourGrid
    Inherits ToolStripControlHost

    Public Sub New()
        MyBase.New(New ColourGrid())

    End Sub

    Public Property SelectedColor() As Color
        Get
            Return DirectCast(Control, ColourGrid).SelectedColor
        End Get
        Set(ByVal value As Color)
            DirectCast(Control, ColourGrid).SelectedColor = value
        End Set
    End Property

    Protected Overrides Sub OnClick(ByVal args As EventArgs)
        MyBase.OnClick(args)
        ' Precondition: the owner must be a ToolStripDropDown, since DirectCast throws for any
        ' other owner.
        DirectCast(Me.Owner, ToolStripDropDown).Close(ToolStripDropDownCloseReason.ItemClicked)
    End Sub
End Class
