Imports System.Globalization
Imports System.Windows.Forms
Imports Torrenix.CommonVBLib
Imports Xunit

<Collection("WinForms")>
Public Class NumericTextBoxTests
    ''' <summary>Gives a key to the box as typing would; True when the box takes it.</summary>
    Private Class TypedBox
        Inherits NumericTextBox

        Public Function Type(ByVal key As Char) As Boolean
            Dim e As New KeyPressEventArgs(key)
            ' OnKeyPress runs the box's own key filter; a refused key comes back with Handled set,
            ' so taking the key is its negation.
            OnKeyPress(e)
            Return Not e.Handled
        End Function
    End Class

    <Fact>
    Public Sub RefusesALetter()
        Dim box As New TypedBox With {.Text = "12", .SelectionStart = 2}
        Assert.False(box.Type("a"c))
        Assert.True(box.Type("3"c))
    End Sub

    <Fact>
    Public Sub TakesNoMoreDecimalsThanDecimalPlaces()
        ' Read from the current culture so the test holds under any locale; only its first
        ' character is typed.
        Dim sSeparator As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim box As New TypedBox With {.DecimalPlaces = 1, .Text = "1" & sSeparator & "2", .SelectionStart = 3}
        ' "1.2" with the caret at its end already holds one decimal, so another digit or separator
        ' is refused.
        Assert.False(box.Type("5"c))
        Assert.False(box.Type(sSeparator(0)))
        box.SelectionStart = 1
        box.SelectionLength = 2
        ' With the separator and "2" selected, the typed separator replaces them, so it is taken.
        Assert.True(box.Type(sSeparator(0)))
    End Sub
End Class
