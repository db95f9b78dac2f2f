Imports Servicios
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.ControlPaint


Namespace Global.vbWindowsUI

#Region " FlatLabel "

#End Region

#Region " FlatButton "

#End Region

#Region " FlatColorChooser "

#End Region

#Region " LabelProgresBar "

#End Region

#Region " FlatRadioButton "

    ''' <summary>
    ''' RadioButton drawn flat.
    ''' </summary>
    Public Class FlatRadioButton
        Inherits RadioButton

        ''' <summary>
        ''' Setting FlatStyle in the constructor makes every instance start flat, while the base
        ''' control still does all the drawing.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            FlatStyle = FlatStyle.Flat
        End Sub

    End Class

#End Region

#Region " FlatCheckBox "

    ''' <summary>
    ''' CheckBox drawn flat.
    ''' </summary>
    Public Class FlatCheckBox
        Inherits CheckBox

        ''' <summary>
        ''' As with FlatRadioButton, only the starting style is changed.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            FlatStyle = FlatStyle.Flat
        End Sub

    End Class

#End Region

#Region " FlatComboBox "

    ''' <summary>
    ''' ComboBox drawn flat.
    ''' </summary>
    Public Class FlatComboBox
        Inherits ComboBox

        ''' <summary>
        ''' No other behaviour of ComboBox is changed.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            FlatStyle = FlatStyle.Flat
        End Sub

    End Class

#End Region

#Region " VSNetMenuProvider "

    ''' <summary>
    ''' Draws the owner-drawn MenuItems handed to SetImageIndex: the text (with its shortcut) and,
    ''' for an index of 0 or more, that image of ImageList beside it; -1 means no image.
    ''' </summary>
    Public Class VSNetMenuProvider
        Inherits System.ComponentModel.Component

        ''' <summary>
        ''' This may stay Nothing, and Dibujar then draws no images.
        ''' </summary>
        Private mImageList As ImageList
        ''' <summary>
        ''' Each registered item maps to its image index. Having a key here also means Medir and
        ''' Dibujar are already attached to that item.
        ''' </summary>
        Private mIndices As New Dictionary(Of MenuItem, Integer)

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Adding itself to the container lets the container dispose it along with the form's other
        ''' components.
        ''' </summary>
        Public Sub New(ByVal container As System.ComponentModel.IContainer)
            MyBase.New()
            container.Add(Me)
        End Sub

        Public Property ImageList() As ImageList
            Get
                Return mImageList
            End Get
            Set(ByVal value As ImageList)
                mImageList = value
            End Set
        End Property

        ''' <summary>
        ''' Calling this again for the same item only replaces the index, so the handlers are never
        ''' attached twice. The events fire only for items whose OwnerDraw is True, and this method
        ''' does not set it.
        ''' </summary>
        Public Sub SetImageIndex(ByVal item As MenuItem, ByVal index As Integer)
            If Not mIndices.ContainsKey(item) Then
                AddHandler item.MeasureItem, AddressOf Medir
                AddHandler item.DrawItem, AddressOf Dibujar
            End If
            mIndices(item) = index
        End Sub

        ''' <summary>
        ''' Items whose parent is a MainMenu sit on the top bar. Any other item is measured and
        ''' drawn as a drop-down entry.
        ''' </summary>
        Private Function EsBarra(ByVal item As MenuItem) As Boolean
            Return TypeOf item.Parent Is MainMenu
        End Function

        ''' <summary>
        ''' The Shortcut is cast to Keys so the Keys converter turns it into readable text, such as
        ''' Ctrl+S for Shortcut.CtrlS.
        ''' </summary>
        Private Function Atajo(ByVal item As MenuItem) As String
            If item.Shortcut = Shortcut.None Or Not item.ShowShortcut Then Return ""
            Return System.ComponentModel.TypeDescriptor.GetConverter(GetType(Keys)).ConvertToString(CType(item.Shortcut, Keys))
        End Function

        Private Sub Medir(ByVal sender As Object, ByVal e As MeasureItemEventArgs)
            Dim item As MenuItem = CType(sender, MenuItem)
            ' A "-" caption is a separator and gets a fixed size without any text measurement.
            If item.Text = "-" Then
                e.ItemHeight = 8
                e.ItemWidth = 20
                Exit Sub
            End If
            ' The ampersands are removed because they are not drawn as characters. The shortcut is
            ' measured together with the caption so the width covers both.
            Dim tamano As SizeF = e.Graphics.MeasureString(item.Text.Replace("&", "") & Atajo(item), SystemInformation.MenuFont)
            If EsBarra(item) Then
                e.ItemWidth = CInt(tamano.Width) + 8
                e.ItemHeight = SystemInformation.MenuHeight
            Else
                ' For example, a text 100 wide and 13 high gives a width of 160 and a height of
                ' max(22, 19) = 22. The extra 60 leaves room for the image column and the
                ' shortcut.
                e.ItemWidth = CInt(tamano.Width) + 60
                e.ItemHeight = Math.Max(22, CInt(tamano.Height) + 6)
            End If
        End Sub

        Private Sub Dibujar(ByVal sender As Object, ByVal e As DrawItemEventArgs)
            Dim item As MenuItem = CType(sender, MenuItem)
            Dim r As Rectangle = e.Bounds
            Dim marcado As Boolean = (e.State And (DrawItemState.Selected Or DrawItemState.HotLight)) <> 0
            e.Graphics.FillRectangle(IIf(marcado, SystemBrushes.Highlight, SystemBrushes.Menu), r)
            If item.Text = "-" Then
                e.Graphics.DrawLine(SystemPens.ControlDark, r.Left + 24, r.Top + r.Height \ 2, r.Right - 2, r.Top + r.Height \ 2)
                Exit Sub
            End If
            Dim pincel As Brush = SystemBrushes.MenuText
            ' Disabled takes precedence over highlighted, so a disabled item under the mouse shows
            ' grey text on the highlight fill.
            If Not item.Enabled Then
                pincel = SystemBrushes.GrayText
            ElseIf marcado Then
                pincel = SystemBrushes.HighlightText
            End If
            Dim formato As New StringFormat
            ' Show draws "&" as an underline under the next letter, which is why Medir measures
            ' the text without it.
            formato.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show
            formato.LineAlignment = StringAlignment.Center
            If EsBarra(item) Then
                formato.Alignment = StringAlignment.Center
                e.Graphics.DrawString(item.Text, SystemInformation.MenuFont, pincel, r, formato)
                Exit Sub
            End If
            ' Only items registered by SetImageIndex have this handler, so the lookup always finds
            ' a key.
            Dim indice As Integer = mIndices(item)
            ' An index of -1, an index past the end, or no ImageList draws no image. Otherwise the
            ' image is centred vertically, 3 pixels from the left.
            If indice >= 0 AndAlso Not mImageList Is Nothing AndAlso indice < mImageList.Images.Count Then
                mImageList.Draw(e.Graphics, r.Left + 3, r.Top + (r.Height - mImageList.ImageSize.Height) \ 2, indice)
            End If
            ' The caption and the shortcut share one rectangle. The caption is drawn left-aligned,
            ' and then switching the same format to Far puts the shortcut at the right edge, 6
            ' pixels short of the bounds.
            Dim texto As New RectangleF(r.Left + 24, r.Top, r.Width - 30, r.Height)
            e.Graphics.DrawString(item.Text, SystemInformation.MenuFont, pincel, texto, formato)
            formato.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Atajo(item), SystemInformation.MenuFont, pincel, texto, formato)
        End Sub

    End Class

#End Region


End Namespace
