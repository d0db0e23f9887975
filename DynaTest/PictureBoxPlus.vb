Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' A PictureBox that, with NoDistort True, shows a StretchImage picture as large as fits while
''' keeping its shape, centred in the box.
''' </summary>
Public Class PictureBoxPlus
    Inherits PictureBox

    Private mbNoDistort As Boolean

    Public Property NoDistort() As Boolean
        Get
            Return mbNoDistort
        End Get
        Set(ByVal value As Boolean)
            mbNoDistort = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
        If Not mbNoDistort OrElse SizeMode <> PictureBoxSizeMode.StretchImage OrElse Image Is Nothing Then
            MyBase.OnPaint(pe)
            Return
        End If
        Dim fScale As Single = Math.Min(CSng(ClientSize.Width / Image.Width), CSng(ClientSize.Height / Image.Height))
        Dim szDrawn As New SizeF(Image.Width * fScale, Image.Height * fScale)
        pe.Graphics.DrawImage(Image, New RectangleF((ClientSize.Width - szDrawn.Width) / 2, (ClientSize.Height - szDrawn.Height) / 2, szDrawn.Width, szDrawn.Height))
    End Sub
End Class
