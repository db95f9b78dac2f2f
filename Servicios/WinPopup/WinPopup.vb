

Namespace Global.WinPopup

    ''' <summary>
    ''' Message panel of a form: a title bar with WinPopupTitulo over WinPopupMensaje. It appears
    ''' when WinPopupAutoShow is turned on (and on each new message while it is on), and with
    ''' WinPopupAutoHide it goes away by itself after a few seconds; a click closes it.
    ''' WinPopupGosth and WinPopupGosthSpeed are kept for the forms that set them; the panel
    ''' does not fade.
    ''' </summary>
    Public Class WinPopup
        Inherits Control

        Private mTitulo As String = ""
        Private mMensaje As String = ""
        Private mAutoHide As Boolean
        Private mAutoShow As Boolean
        Private mGosth As Boolean
        Private mGosthSpeed As Integer
        ''' <summary>
        ''' This is the one timer that Mostrar starts and that Reloj_Tick and OnClick stop. Its
        ''' Interval of 4000 ms is the four seconds the panel stays up under WinPopupAutoHide.
        ''' </summary>
        Private WithEvents Reloj As New System.Windows.Forms.Timer

        Public Sub New()
            ' OnPaint draws the whole panel itself, double-buffered. ResizeRedraw repaints
            ' everything on a resize, so the message wraps again to the new width.
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
            Reloj.Interval = 4000
        End Sub

        Public Property WinPopupTitulo() As String
            Get
                Return mTitulo
            End Get
            Set(ByVal value As String)
                mTitulo = value
                Invalidate()
            End Set
        End Property

        Public Property WinPopupMensaje() As String
            Get
                Return mMensaje
            End Get
            Set(ByVal value As String)
                mMensaje = value
                Invalidate()
                ' While WinPopupAutoShow is on, every assignment shows the panel again and
                ' restarts the timer, even when the text has not changed.
                If mAutoShow Then Mostrar()
            End Set
        End Property

        Public Property WinPopupAutoHide() As Boolean
            Get
                Return mAutoHide
            End Get
            Set(ByVal value As Boolean)
                ' Changing this does not touch a timer already running. It counts from the next
                ' Mostrar, so turning it off while the timer runs still hides the panel on the
                ' next tick.
                mAutoHide = value
            End Set
        End Property

        Public Property WinPopupAutoShow() As Boolean
            Get
                Return mAutoShow
            End Get
            Set(ByVal value As Boolean)
                mAutoShow = value
                ' Turning this on shows the panel only if a message is waiting. Turning it off
                ' does not hide a visible panel.
                If value And mMensaje <> "" Then Mostrar()
            End Set
        End Property

        Public Property WinPopupGosth() As Boolean
            Get
                Return mGosth
            End Get
            Set(ByVal value As Boolean)
                mGosth = value
            End Set
        End Property

        Public Property WinPopupGosthSpeed() As Integer
            Get
                Return mGosthSpeed
            End Get
            Set(ByVal value As Integer)
                mGosthSpeed = value
            End Set
        End Property

        Private Sub Mostrar()
            Visible = True
            BringToFront()
            ' A WinForms timer that is already running does not restart on Start. The Stop first
            ' makes each new message get the full four seconds rather than what is left of the old
            ' count.
            Reloj.Stop()
            If mAutoHide Then Reloj.Start()
        End Sub

        Private Sub Reloj_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Reloj.Tick
            ' The timer is stopped so that it hides the panel once rather than ticking every four
            ' seconds.
            Reloj.Stop()
            Visible = False
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            ' The click hides the panel and stops any pending tick, so a later Mostrar starts a
            ' fresh count.
            Reloj.Stop()
            Visible = False
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            ' The title bar is the font height plus 6 px; for example, a 13 px font gives a 19 px
            ' bar.
            Dim alto As Integer = Font.Height + 6
            ' One pixel is taken off the width and height so that DrawRectangle's right and bottom
            ' edges fall inside the control.
            Dim r As New Rectangle(0, 0, Width - 1, Height - 1)
            e.Graphics.FillRectangle(SystemBrushes.Info, r)
            Using b As New SolidBrush(BackColor)
                e.Graphics.FillRectangle(b, 0, 0, Width, alto)
            End Using
            e.Graphics.DrawRectangle(SystemPens.WindowFrame, r)
            Using f As New Font(Font, FontStyle.Bold)
                ' The title is drawn bold in the bar, inset 4 px, centred vertically, and cut with
                ' an ellipsis when it is too long.
                TextRenderer.DrawText(e.Graphics, mTitulo, f, New Rectangle(4, 0, Width - 8, alto), SystemColors.ActiveCaptionText, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            End Using
            ' The message starts 4 px below the bar and is inset 6 px at each side, wrapped at
            ' words; a 200 px wide panel gives it 188 px.
            TextRenderer.DrawText(e.Graphics, mMensaje, Font, New Rectangle(6, alto + 4, Width - 12, Height - alto - 8), SystemColors.InfoText, TextFormatFlags.WordBreak)
        End Sub

    End Class

End Namespace
