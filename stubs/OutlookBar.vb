' Buttons and categories pass each change upward, a button to its category and a category to its
' bar, so that a change to a text, image index or enabled state, or an added button or category,
' invalidates the bar once the item sits in a category on a bar. Places lays out every header and
' the selected category's buttons from the current font, client size and image height, and both
' painting and hit-testing through ItemAt work it out afresh on each call. A click takes two
' steps: OnMouseDown records the pressed button and selects a clicked header, and OnMouseUp raises
' ButtonClick only when the release lands on that same button while it is still enabled. The hot
' button is set on mouse move and cleared on leave, and it is the only one drawn highlighted.
Option Strict Off
' Stand-in for the OutlookBar control, an Outlook-style side bar: a header per category and,
' under the selected category's header, its buttons, each an image from the bar's ImageList
' over a caption; only the members this program calls.

Imports System.Drawing
Imports System.Windows.Forms

Namespace Global.OutlookBar

    Public Enum ButtonHighlightType
        ''' <summary>The whole button lights up under the mouse.</summary>
        Full
    End Enum

    Public Class OutlookBarButtonClickEventArgs
        Inherits EventArgs

        Private ReadOnly _button As OutlookBarButton

        Public Sub New(ByVal button As OutlookBarButton)
            _button = button
        End Sub

        ''' <summary>The button that was clicked, as it was added to its category.</summary>
        Public ReadOnly Property Button As OutlookBarButton
            Get
                Return _button
            End Get
        End Property
    End Class

    Public Class OutlookBarButton
        Friend category As OutlookBarCategory
        Private _text As String = ""
        Private _imageIndex As Integer = -1
        Private _enabled As Boolean = True

        Public Property Tag As Object

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = If(value, "")
                Changed()
            End Set
        End Property

        ''' <summary>The image's index in the bar's ImageList; no image if out of range.</summary>
        Public Property ImageIndex As Integer
            Get
                Return _imageIndex
            End Get
            Set(ByVal value As Integer)
                _imageIndex = value
                Changed()
            End Set
        End Property

        ''' <summary>A disabled button is drawn greyed and raises no ButtonClick.</summary>
        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(ByVal value As Boolean)
                _enabled = value
                Changed()
            End Set
        End Property

        Private Sub Changed()
            If category IsNot Nothing Then category.Changed()
        End Sub
    End Class

    Public Class OutlookBarButtonCollection
        Private ReadOnly category As OutlookBarCategory
        Friend ReadOnly items As New List(Of OutlookBarButton)

        Friend Sub New(ByVal category As OutlookBarCategory)
            Me.category = category
        End Sub

        Public Sub Add(ByVal button As OutlookBarButton)
            button.category = category
            items.Add(button)
            category.Changed()
        End Sub
    End Class

    Public Class OutlookBarCategory
        Friend bar As OutlookBar
        Private ReadOnly _buttons As OutlookBarButtonCollection
        Private _text As String = ""

        Public Sub New()
            _buttons = New OutlookBarButtonCollection(Me)
        End Sub

        Public ReadOnly Property Buttons As OutlookBarButtonCollection
            Get
                Return _buttons
            End Get
        End Property

        Public Property HighlightType As ButtonHighlightType

        ''' <summary>The header text.</summary>
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = If(value, "")
                Changed()
            End Set
        End Property

        Friend Sub Changed()
            If bar IsNot Nothing Then bar.Invalidate()
        End Sub
    End Class

    Public Class OutlookBarCategoryCollection
        Private ReadOnly bar As OutlookBar
        Friend ReadOnly items As New List(Of OutlookBarCategory)

        Friend Sub New(ByVal bar As OutlookBar)
            Me.bar = bar
        End Sub

        Public Sub Add(ByVal category As OutlookBarCategory)
            category.bar = bar
            items.Add(category)
            bar.Invalidate()
        End Sub
    End Class

    ''' <summary>
    ''' The bar. The headers of the categories up to the selected one stand at the top, the rest
    ''' at the bottom, and the selected category's buttons fill the space between. Clicking a
    ''' header selects its category; clicking an enabled button raises ButtonClick.
    ''' </summary>
    Public Class OutlookBar
        Inherits Control

        Public Event ButtonClick(ByVal sender As Object, ByVal e As OutlookBarButtonClickEventArgs)

        Private ReadOnly _categories As OutlookBarCategoryCollection
        Private _imageList As ImageList
        Private _selectedCategory As OutlookBarCategory
        Private hot As OutlookBarButton          ' the enabled button under the mouse
        Private pressed As OutlookBarButton      ' the button the left mouse button went down on

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            _categories = New OutlookBarCategoryCollection(Me)
        End Sub

        Public ReadOnly Property Categories As OutlookBarCategoryCollection
            Get
                Return _categories
            End Get
        End Property

        Public Property ImageList As ImageList
            Get
                Return _imageList
            End Get
            Set(ByVal value As ImageList)
                _imageList = value
                Invalidate()
            End Set
        End Property

        ''' <summary>The category whose buttons are shown; the first one when not set.</summary>
        Public Property SelectedCategory As OutlookBarCategory
            Get
                If _selectedCategory Is Nothing AndAlso _categories.items.Count > 0 Then Return _categories.items(0)
                Return _selectedCategory
            End Get
            Set(ByVal value As OutlookBarCategory)
                _selectedCategory = value
                Invalidate()
            End Set
        End Property

        ' Where each header (an OutlookBarCategory) and each shown button (an OutlookBarButton) is.
        Private Function Places() As List(Of KeyValuePair(Of Rectangle, Object))
            Dim result As New List(Of KeyValuePair(Of Rectangle, Object))
            Dim cats As List(Of OutlookBarCategory) = _categories.items
            Dim selected As Integer = cats.IndexOf(SelectedCategory)
            If selected < 0 Then Return result
            Dim headerHeight As Integer = Font.Height + 8
            For i As Integer = 0 To cats.Count - 1
                Dim y As Integer = If(i <= selected, i * headerHeight, ClientSize.Height - (cats.Count - i) * headerHeight)
                result.Add(New KeyValuePair(Of Rectangle, Object)(New Rectangle(0, y, ClientSize.Width, headerHeight), cats(i)))
            Next
            Dim top As Integer = (selected + 1) * headerHeight + 8
            Dim imageHeight As Integer = If(_imageList Is Nothing, 0, _imageList.ImageSize.Height)
            For Each button As OutlookBarButton In cats(selected).Buttons.items
                Dim textHeight As Integer = TextRenderer.MeasureText(button.Text, Font, New Size(ClientSize.Width - 16, 0), TextFormatFlags.WordBreak).Height
                Dim height As Integer = imageHeight + textHeight + 12
                result.Add(New KeyValuePair(Of Rectangle, Object)(New Rectangle(4, top, ClientSize.Width - 8, height), button))
                top += height + 6
            Next
            Return result
        End Function

        Private Function ItemAt(ByVal pt As Point) As Object
            For Each place As KeyValuePair(Of Rectangle, Object) In Places()
                If place.Key.Contains(pt) Then Return place.Value
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            Using layout As New StringFormat()
                layout.Alignment = StringAlignment.Center
                layout.LineAlignment = StringAlignment.Center
                For Each place As KeyValuePair(Of Rectangle, Object) In Places()
                    Dim r As Rectangle = place.Key
                    Dim category As OutlookBarCategory = TryCast(place.Value, OutlookBarCategory)
                    If category IsNot Nothing Then
                        ControlPaint.DrawButton(g, r, ButtonState.Normal)
                        Using brush As New SolidBrush(SystemColors.ControlText)
                            g.DrawString(category.Text, Font, brush, r, layout)
                        End Using
                    Else
                        PaintButton(g, r, CType(place.Value, OutlookBarButton), layout)
                    End If
                Next
            End Using
            MyBase.OnPaint(e)
        End Sub

        Private Sub PaintButton(ByVal g As Graphics, ByVal r As Rectangle, ByVal button As OutlookBarButton, ByVal layout As StringFormat)
            If button Is hot Then
                ' Full highlight: the whole button, sunken while pressed.
                Using brush As New SolidBrush(ControlPaint.Light(BackColor))
                    g.FillRectangle(brush, r)
                End Using
                ControlPaint.DrawBorder3D(g, r, If(button Is pressed, Border3DStyle.SunkenOuter, Border3DStyle.RaisedInner))
            End If
            Dim imageHeight As Integer = 0
            If _imageList IsNot Nothing Then
                imageHeight = _imageList.ImageSize.Height
                If button.ImageIndex >= 0 AndAlso button.ImageIndex < _imageList.Images.Count Then
                    Dim x As Integer = r.Left + (r.Width - _imageList.ImageSize.Width) \ 2
                    If button.Enabled Then
                        _imageList.Draw(g, x, r.Top + 4, button.ImageIndex)
                    Else
                        ControlPaint.DrawImageDisabled(g, _imageList.Images(button.ImageIndex), x, r.Top + 4, BackColor)
                    End If
                End If
            End If
            Dim textArea As Rectangle = Rectangle.FromLTRB(r.Left + 4, r.Top + imageHeight + 8, r.Right - 4, r.Bottom - 2)
            Using brush As New SolidBrush(If(button.Enabled, ForeColor, ControlPaint.Light(BackColor)))
                g.DrawString(button.Text, Font, brush, textArea, layout)
            End Using
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            Dim button As OutlookBarButton = TryCast(ItemAt(e.Location), OutlookBarButton)
            If button IsNot Nothing AndAlso Not button.Enabled Then button = Nothing
            If button IsNot hot Then
                hot = button
                Invalidate()
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            hot = Nothing
            Invalidate()
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Left Then
                Dim item As Object = ItemAt(e.Location)
                If TypeOf item Is OutlookBarCategory Then SelectedCategory = CType(item, OutlookBarCategory)
                pressed = TryCast(item, OutlookBarButton)
                Invalidate()
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            Dim button As OutlookBarButton = pressed
            pressed = Nothing
            Invalidate()
            If button IsNot Nothing AndAlso button.Enabled AndAlso ItemAt(e.Location) Is button Then
                RaiseEvent ButtonClick(Me, New OutlookBarButtonClickEventArgs(button))
            End If
            MyBase.OnMouseUp(e)
        End Sub
    End Class

End Namespace
