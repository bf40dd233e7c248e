' Stand-in for the Windows Ribbon framework wrapper (RibbonLib): shows the commands as plain Windows Forms controls.

''' <summary>
''' The form that hosts a ribbon; it is told the ribbon's height whenever that changes.
''' </summary>
Public Interface IRibbonForm
    Inherits IWin32Window
    Sub RibbonHeightUpdated(newHeight As Integer)
End Interface

''' <summary>
''' Holds the controls built on it and, from InitFramework on, shows one plain control for each
''' command in a panel docked at the top of the form, in the order the controls were built.
''' </summary>
Public Class Ribbon
    Friend ReadOnly Commands As New List(Of Controls.RibbonControl)
    Private _form As IRibbonForm
    Private _panel As RibbonPanel

    Public Sub InitFramework(form As IRibbonForm)
        _form = form
        Dim host As Control = If(TryCast(form, Control), Control.FromHandle(form.Handle))
        Dim names = FieldNames(form)
        _panel = New RibbonPanel(Me) With {.Width = host.ClientSize.Width, .Dock = DockStyle.Top, .WrapContents = True, .Padding = New Padding(2), .Font = New Font(host.Font.FontFamily, 7.5F)}
        _panel.SuspendLayout()
        For Each command As Controls.RibbonControl In Commands
            Dim name As String = Nothing
            If Not names.TryGetValue(command, name) Then name = command.CommandId.ToString()
            _panel.Controls.Add(command.Build(name))
        Next
        _panel.ResumeLayout(False)
        host.Controls.Add(_panel)
        _panel.BringToFront()
        _panel.PerformLayout()
    End Sub

    Public Sub DestroyFramework()
        If _panel Is Nothing Then Return
        For Each command As Controls.RibbonControl In Commands
            command.UI = Nothing
        Next
        _panel.Parent.Controls.Remove(_panel)
        _panel.Dispose()
        _panel = Nothing
    End Sub

    ''' <summary>
    ''' Images are kept as they are.
    ''' </summary>
    Public Function ConvertToUIImage(bitmap As Image) As Image
        Return bitmap
    End Function

    ''' <summary>
    ''' Names each control after the form field that holds it.
    ''' </summary>
    Private Shared Function FieldNames(form As Object) As Dictionary(Of Controls.RibbonControl, String)
        Dim names As New Dictionary(Of Controls.RibbonControl, String)
        Dim t = form.GetType()
        While t IsNot Nothing
            For Each f In t.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                Dim command = TryCast(f.GetValue(form), Controls.RibbonControl)
                If command IsNot Nothing AndAlso Not names.ContainsKey(command) Then
                    ' A WithEvents field is stored under another name and read through a property
                    ' of its own name.
                    Dim p = f.GetCustomAttribute(Of AccessedThroughPropertyAttribute)()
                    names(command) = If(p IsNot Nothing, p.PropertyName, f.Name)
                End If
            Next
            t = t.BaseType
        End While
        Return names
    End Function

    ''' <summary>
    ''' After each layout the panel takes the height of its wrapped rows and tells the form.
    ''' </summary>
    Private Class RibbonPanel
        Inherits FlowLayoutPanel
        Private ReadOnly _ribbon As Ribbon
        Private _told As Integer = -1

        Public Sub New(ribbon As Ribbon)
            _ribbon = ribbon
        End Sub

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            If Parent Is Nothing Then Return
            Dim height = 0
            For Each c As Control In Controls
                height = Math.Max(height, c.Bounds.Bottom + c.Margin.Bottom)
            Next
            height += Padding.Bottom
            If Me.Height <> height Then Me.Height = height
            If _told <> height Then
                _told = height
                _ribbon._form.RibbonHeightUpdated(height)
            End If
        End Sub
    End Class
End Class
