Option Strict On
Option Explicit On

Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

''' <summary>
''' A TextBox that takes only an unsigned number: digits and, when DecimalPlaces is above 0, one
''' decimal separator of the current culture followed by at most DecimalPlaces digits. Keys that
''' would make anything else are refused.
''' </summary>
Public Class NumericTextBox
    Inherits TextBox

    Private miDecimalPlaces As Integer

    Public Property DecimalPlaces() As Integer
        Get
            Return miDecimalPlaces
        End Get
        Set(ByVal value As Integer)
            miDecimalPlaces = value
        End Set
    End Property

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        If Not Char.IsControl(e.KeyChar) Then
            Dim sPattern As String = "^[0-9]*"
            If miDecimalPlaces > 0 Then
                sPattern &= "(" & Regex.Escape(CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator) & "[0-9]{0," & miDecimalPlaces & "})?"
            End If
            Dim sResult As String = Text.Substring(0, SelectionStart) & e.KeyChar & Text.Substring(SelectionStart + SelectionLength)
            e.Handled = Not Regex.IsMatch(sResult, sPattern & "$")
        End If
        MyBase.OnKeyPress(e)
    End Sub
End Class
