' Stand-in for the Windows Ribbon framework wrapper (RibbonLib): the ribbon controls, each bound to one command id.

Namespace Controls

    ''' <summary>
    ''' One command on the ribbon. Values set from code are shown without raising OnExecute; a
    ''' person using the shown control raises it after the new value is in place.
    ''' </summary>
    Public MustInherit Class RibbonControl
        Friend ReadOnly CommandId As UInteger
        Friend UI As Control
        Private _enabled As Boolean = True
        Private _showing As Boolean

        Public Event OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet)

        Protected Sub New(ribbon As Ribbon, commandId As UInteger)
            Me.CommandId = commandId
            ribbon.Commands.Add(Me)
        End Sub

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                If UI IsNot Nothing Then UI.Enabled = value
            End Set
        End Property

        Friend Function Build(name As String) As Control
            UI = CreateUI(name)
            UI.Enabled = _enabled
            Changed()
            Return UI
        End Function

        ''' <summary>
        ''' Makes the control a person uses, labelled with name.
        ''' </summary>
        Protected MustOverride Function CreateUI(name As String) As Control

        ''' <summary>
        ''' Puts the current value on the shown control.
        ''' </summary>
        Protected Overridable Sub ShowValue()
        End Sub

        ''' <summary>
        ''' Called when the value is set from code: shows it, and the shown control's change events
        ''' raise nothing meanwhile.
        ''' </summary>
        Protected Sub Changed()
            If UI Is Nothing Then Return
            _showing = True
            Try
                ShowValue()
            Finally
                _showing = False
            End Try
        End Sub

        ''' <summary>
        ''' True while a change on the shown control comes from a person rather than from code.
        ''' </summary>
        Protected ReadOnly Property ByUser As Boolean
            Get
                Return Not _showing
            End Get
        End Property

        Protected Sub Execute()
            RaiseEvent OnExecute(Nothing, Nothing, Nothing)
        End Sub

        Protected Shared Function NewButton(name As String) As Button
            Return New Button With {.Text = name, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .Margin = New Padding(1), .Padding = New Padding(0),
                .ImageAlign = ContentAlignment.MiddleLeft, .TextImageRelation = TextImageRelation.ImageBeforeText}
        End Function

        Protected Shared Function Swatch(color As Color) As Bitmap
            Dim b As New Bitmap(12, 12)
            Using g = Graphics.FromImage(b)
                g.Clear(color)
                g.DrawRectangle(Pens.Black, 0, 0, 11, 11)
            End Using
            Return b
        End Function
    End Class

    Public Class RibbonButton
        Inherits RibbonControl

        Public Sub New(ribbon As Ribbon, commandId As UInteger)
            MyBase.New(ribbon, commandId)
        End Sub

        Protected Overrides Function CreateUI(name As String) As Control
            Dim b = NewButton(name)
            AddHandler b.Click, Sub() Execute()
            Return b
        End Function
    End Class

    Public Class RibbonCheckBox
        Inherits RibbonControl
        Private _value As Boolean
        Private _box As CheckBox

        Public Sub New(ribbon As Ribbon, commandId As UInteger)
            MyBase.New(ribbon, commandId)
        End Sub

        Public Property BooleanValue As Boolean
            Get
                Return _value
            End Get
            Set(value As Boolean)
                _value = value
                Changed()
            End Set
        End Property

        Protected Overrides Function CreateUI(name As String) As Control
            _box = New CheckBox With {.Text = name, .AutoSize = True, .Margin = New Padding(3, 4, 3, 1)}
            AddHandler _box.CheckedChanged,
                Sub()
                    If Not ByUser Then Return
                    _value = _box.Checked
                    Execute()
                End Sub
            Return _box
        End Function

        Protected Overrides Sub ShowValue()
            _box.Checked = _value
        End Sub
    End Class

    ''' <summary>
    ''' An item of a combo box or gallery, or a category of a combo box.
    ''' </summary>
    Public Class GalleryItemPropertySet
        Public Property Label As String
        Public Property CategoryID As UInteger
        Public Property ItemImage As Image
    End Class

    ''' <summary>
    ''' A list of items shown as a drop-down list; SelectedItem is the index of the chosen item.
    ''' A SelectedItem set before its item is added is shown once the item is there.
    ''' </summary>
    Public MustInherit Class RibbonListControl
        Inherits RibbonControl
        Private _selected As Integer
        Protected Box As ComboBox

        Protected Sub New(ribbon As Ribbon, commandId As UInteger)
            MyBase.New(ribbon, commandId)
            AddHandler ItemsSource.CollectionChanged, Sub() Changed()
        End Sub

        Public ReadOnly Property ItemsSource As New ObservableCollection(Of GalleryItemPropertySet)

        Public Property SelectedItem As Integer
            Get
                Return _selected
            End Get
            Set(value As Integer)
                _selected = value
                Changed()
            End Set
        End Property

        Protected Overrides Function CreateUI(name As String) As Control
            Box = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Margin = New Padding(1)}
            AddHandler Box.SelectedIndexChanged,
                Sub()
                    If Not ByUser OrElse Box.SelectedIndex < 0 Then Return
                    _selected = Box.SelectedIndex
                    Execute()
                End Sub
            Dim p As New FlowLayoutPanel With {.AutoSize = True, .WrapContents = False, .Margin = New Padding(1)}
            p.Controls.Add(New Label With {.Text = name, .AutoSize = True, .Margin = New Padding(3, 5, 0, 0)})
            p.Controls.Add(Box)
            Return p
        End Function

        ''' <summary>
        ''' The text shown for item number index.
        ''' </summary>
        Protected Function ItemText(index As Integer) As String
            Dim label = ItemsSource(index).Label
            Return If(String.IsNullOrEmpty(label), index.ToString(), label)
        End Function

        ''' <summary>
        ''' Room the box needs besides the item texts.
        ''' </summary>
        Protected Overridable ReadOnly Property ExtraWidth As Integer
            Get
                Return 24
            End Get
        End Property

        Protected Overridable ReadOnly Property WidthText As String
            Get
                Return ""
            End Get
        End Property

        Protected Overrides Sub ShowValue()
            Box.BeginUpdate()
            Box.Items.Clear()
            Dim width = TextRenderer.MeasureText(WidthText, Box.Font).Width
            For i = 0 To ItemsSource.Count - 1
                Box.Items.Add(ItemText(i))
                width = Math.Max(width, TextRenderer.MeasureText(ItemText(i), Box.Font).Width)
            Next
            Box.EndUpdate()
            Box.Width = width + ExtraWidth
            Box.SelectedIndex = If(_selected >= 0 AndAlso _selected < Box.Items.Count, _selected, -1)
        End Sub
    End Class

    Public Class RibbonComboBox
        Inherits RibbonListControl

        Public Sub New(ribbon As Ribbon, commandId As UInteger)
            MyBase.New(ribbon, commandId)
        End Sub

        ''' <summary>
        ''' Sets how wide the box is drawn; it does not limit the values.
        ''' </summary>
        Public Property RepresentativeString As String

        ''' <summary>
        ''' Headings over groups of items; not shown here.
        ''' </summary>
        Public ReadOnly Property Categories As New ObservableCollection(Of GalleryItemPropertySet)

        Protected Overrides ReadOnly Property WidthText As String
            Get
                Return RepresentativeString
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A list whose items are drawn as their image, followed by their label or index.
    ''' </summary>
    Public Class RibbonDropDownGallery
        Inherits RibbonListControl

        Public Sub New(ribbon As Ribbon, commandId As UInteger)
            MyBase.New(ribbon, commandId)
        End Sub

        Public Property SmallImage As Image

        Protected Overrides Function CreateUI(name As String) As Control
            Dim p = MyBase.CreateUI(name)
            Box.DrawMode = DrawMode.OwnerDrawFixed
            AddHandler Box.DrawItem,
                Sub(sender As Object, e As DrawItemEventArgs)
                    e.DrawBackground()
                    If e.Index < 0 OrElse e.Index >= ItemsSource.Count Then Return
                    Dim x = e.Bounds.X + 2
                    Dim image = ItemsSource(e.Index).ItemImage
                    If image IsNot Nothing Then
                        e.Graphics.DrawImage(image, x, e.Bounds.Y + (e.Bounds.Height - image.Height) \ 2, image.Width, image.Height)
                        x += image.Width + 4
                    End If
                    TextRenderer.DrawText(e.Graphics, ItemText(e.Index), e.Font, New Point(x, e.Bounds.Y + 1), e.ForeColor)
                End Sub
            Return p
        End Function

        Protected Overrides ReadOnly Property ExtraWidth As Integer
            Get
                Return 30 + ImageSize.Width
            End Get
        End Property

        Private ReadOnly Property ImageSize As Size
            Get
                Dim size As Size
                For Each item In ItemsSource
                    If item.ItemImage IsNot Nothing Then size = New Size(Math.Max(size.Width, item.ItemImage.Width), Math.Max(size.Height, item.ItemImage.Height))
                Next
                Return size
            End Get
        End Property

        Protected Overrides Sub ShowValue()
            Box.ItemHeight = Math.Max(Box.Font.Height, ImageSize.Height + 2)
            MyBase.ShowValue()
        End Sub
    End Class

    ''' <summary>
    ''' A button showing the colour; it opens a colour dialog that starts from Color.
    ''' </summary>
    Public Class RibbonDropDownColorPicker
        Inherits RibbonControl
        Private _color As Color = Color.Black
        Private _button As Button

        Public Sub New(ribbon As Ribbon, commandId As UInteger)
            MyBase.New(ribbon, commandId)
        End Sub

        Public Property Color As Color
            Get
                Return _color
            End Get
            Set(value As Color)
                _color = value
                Changed()
            End Set
        End Property

        Public Property LargeImage As Image
        Public Property SmallImage As Image

        Protected Overrides Function CreateUI(name As String) As Control
            _button = NewButton(name)
            AddHandler _button.Click,
                Sub()
                    Using d As New ColorDialog With {.Color = _color, .FullOpen = True}
                        If d.ShowDialog(_button.FindForm()) <> DialogResult.OK Then Return
                        Color = d.Color
                    End Using
                    Execute()
                End Sub
            Return _button
        End Function

        Protected Overrides Sub ShowValue()
            _button.Image = Swatch(_color)
        End Sub
    End Class

    ''' <summary>
    ''' A button that opens a font dialog starting from the current font and colour. Bold, Italic
    ''' and Underline are each FontUnderlineSingle when on and FontUnderlineNone when off.
    ''' </summary>
    Public Class RibbonFontControl
        Inherits RibbonControl
        Private _button As Button
        Private _foregroundColor As Color = Color.Black

        Public Sub New(ribbon As Ribbon, commandId As UInteger)
            MyBase.New(ribbon, commandId)
        End Sub

        Public Property Family As String
        Public Property Size As Decimal
        Public Property Bold As FontUnderline
        Public Property Italic As FontUnderline
        Public Property Underline As FontUnderline

        Public Property ForegroundColor As Color
            Get
                Return _foregroundColor
            End Get
            Set(value As Color)
                _foregroundColor = value
                Changed()
            End Set
        End Property

        Private Shared Function State(isOn As Boolean) As FontUnderline
            Return If(isOn, FontUnderline.FontUnderlineSingle, FontUnderline.FontUnderlineNone)
        End Function

        Protected Overrides Function CreateUI(name As String) As Control
            _button = NewButton(name)
            AddHandler _button.Click,
                Sub()
                    Using d As New FontDialog With {.ShowColor = True, .Color = _foregroundColor}
                        Dim style = If(Bold = FontUnderline.FontUnderlineSingle, FontStyle.Bold, FontStyle.Regular) Or
                            If(Italic = FontUnderline.FontUnderlineSingle, FontStyle.Italic, FontStyle.Regular) Or
                            If(Underline = FontUnderline.FontUnderlineSingle, FontStyle.Underline, FontStyle.Regular)
                        Try
                            d.Font = New Font(Family, CSng(Size), style)
                        Catch ex As ArgumentException
                            ' No family or size set yet: the dialog starts from its own font.
                        End Try
                        If d.ShowDialog(_button.FindForm()) <> DialogResult.OK Then Return
                        Family = d.Font.Name
                        Size = CDec(d.Font.SizeInPoints)
                        Bold = State(d.Font.Bold)
                        Italic = State(d.Font.Italic)
                        Underline = State(d.Font.Underline)
                        ForegroundColor = d.Color
                    End Using
                    Execute()
                End Sub
            Return _button
        End Function

        Protected Overrides Sub ShowValue()
            _button.Image = Swatch(_foregroundColor)
        End Sub
    End Class

End Namespace
