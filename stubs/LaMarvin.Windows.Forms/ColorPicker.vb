' Stand-in for the third-party LaMarvin ColorPicker control (LaMarvin.Windows.Forms.dll), which
' is not available here. It keeps only what the forms use: Color, ColorChanged and TextDisplayed.

Namespace LaMarvin.Windows.Forms

    ''' <summary>
    ''' A small box filled with Color. A click lets the user pick another colour in a ColorDialog;
    ''' a new colour raises ColorChanged. With TextDisplayed the colour's name is written in the box.
    ''' </summary>
    Public Class ColorPicker
        Inherits Control

        Private mColor As Color = Color.Black
        Private mTextDisplayed As Boolean = True

        Public Event ColorChanged As EventHandler

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        Public Property Color() As Color
            Get
                Return mColor
            End Get
            Set(ByVal value As Color)
                If value = mColor Then Exit Property
                mColor = value
                Invalidate()
                RaiseEvent ColorChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property TextDisplayed() As Boolean
            Get
                Return mTextDisplayed
            End Get
            Set(ByVal value As Boolean)
                mTextDisplayed = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim r As Rectangle = ClientRectangle
            r.Width -= 1
            r.Height -= 1
            Using b As New SolidBrush(mColor)
                e.Graphics.FillRectangle(b, r)
            End Using
            e.Graphics.DrawRectangle(SystemPens.ControlDark, r)
            If mTextDisplayed Then
                TextRenderer.DrawText(e.Graphics, mColor.Name, Font, ClientRectangle, ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter)
            End If
            MyBase.OnPaint(e)
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            Using dlg As New ColorDialog
                dlg.Color = mColor
                If dlg.ShowDialog(Me) = DialogResult.OK Then Color = dlg.Color
            End Using
        End Sub

    End Class

End Namespace
