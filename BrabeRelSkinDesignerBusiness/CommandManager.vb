''' <summary>
''' Keeps the undo and redo history of commands through one shared instance, and forwards the CSS
''' and imaging change events of recorded commands to its own listeners. ExecuteCommand records and
''' runs a command and empties the redo list. Undo and Redo move the newest command between the two
''' lists and call its Undo or Execute. Between StartAtomicCommand and EndAtomicCommand, commands
''' are only collected, and are then run as one composite history entry.
''' </summary>
Public Class CommandManager

    ''' <summary>
    ''' Created on the first read of Instance. The constructor is private, so code outside the class
    ''' reaches the manager only through Instance.
    ''' </summary>
    Private Shared _instance As CommandManager
    ''' <summary>
    ''' Oldest first, so the last item is the one Undo reverses next.
    ''' </summary>
    Private _done As New List(Of CommandBase)
    ''' <summary>
    ''' Commands undone and not yet redone, newest last. Any new ExecuteCommand empties this list.
    ''' </summary>
    Private _undone As New List(Of CommandBase)

    Public Event CssChanged(ByVal Sender As Object, ByVal E As CssChangedEventArgs)
    Public Event ImagingChanged(ByVal Sender As Object, ByVal e As ImagingChangedEventArgs)

    Private Sub New()

    End Sub

    Private _atomiccommand As CompositeCommand
    Private _iscommandatomic As Boolean = False
    ''' <summary>
    ''' Calling this again before EndAtomicCommand drops the commands collected so far.
    ''' </summary>
    Public Sub StartAtomicCommand()
        _iscommandatomic = True
        _atomiccommand = New CompositeCommand
    End Sub
    Public Sub EndAtomicCommand()
        _iscommandatomic = False
        If _atomiccommand IsNot Nothing Then
            ' The composite becomes one history entry and runs its children in the order they were
            ' added. It is built anew from them, so their change events are handed on.
            ExecuteCommand(New CompositeCommand(_atomiccommand.Commands))
        End If
    End Sub

    Public Shared ReadOnly Property Instance() As CommandManager
        Get
            If _instance Is Nothing Then
                _instance = New CommandManager
            End If
            Return _instance
        End Get
    End Property

    Public Sub ExecuteCommand(ByVal Command As CommandBase)
        ' While a group is open, the command is only queued. It is not run, recorded or hooked
        ' until EndAtomicCommand.
        If _iscommandatomic Then
            _atomiccommand.Commands.Add(Command)
            Return
        End If
        ' Handlers are attached before Execute, so the events it raises already reach listeners.
        ' Redo relies on these same handlers.
        AddHandler Command.CssChanged, AddressOf onCssChanged
        AddHandler Command.ImagingChanged, AddressOf Me.onImagingChanged
        _done.Add(Command)

        'remove old
        If _done.Count > 20 Then
            ' On the 21st entry the oldest is dropped, so at most 20 steps can be undone.
            _done.RemoveAt(0)
        End If

        _undone.Clear()
        ' The command is recorded and the redo list is cleared before it runs, so if Execute
        ' throws, the command still stays in the history.
        Command.Execute()
    End Sub
    Public Sub Undo()
        If _done.Count > 0 Then
            Dim c As CommandBase = _done(_done.Count - 1)
            _done.Remove(c)
            _undone.Add(c)
            c.Undo()
        End If
    End Sub
    Public Sub Redo()
        If _undone.Count > 0 Then
            Dim c As CommandBase = _undone(_undone.Count - 1)
            _undone.Remove(c)
            _done.Add(c)
            c.Execute()
        End If
    End Sub
    Public Function CanUndo() As Boolean
        Return _done.Count > 0
    End Function
    Public Function CanRedo() As Boolean
        Return _undone.Count > 0
    End Function

    Protected Sub onCssChanged(ByVal Sender As Object, ByVal e As CssChangedEventArgs)
        RaiseEvent CssChanged(Sender, e)
    End Sub
    Protected Sub onImagingChanged(ByVal Sender As Object, ByVal e As ImagingChangedEventArgs)
        RaiseEvent ImagingChanged(Sender, e)
    End Sub

End Class

Public Class CompositeCommand
    Inherits CommandBase
    Private _Commands As New List(Of CommandBase)
    Public Sub New(ByVal ParamArray Commands() As CommandBase)
        ' This form copies the arguments into the composite's own list.
        Me._Commands.AddRange(Commands)
        AddHandlers()
    End Sub
    Public Sub New(ByVal Commands As List(Of CommandBase))
        ' This form keeps the given list itself, so later changes to that list change what Execute
        ' and Undo run.
        _Commands = Commands
        AddHandlers()
    End Sub

    ''' <summary>
    ''' Hooks only the children present at construction, routing their events into the composite's
    ''' own onCssChanged and onImagingChanged.
    ''' </summary>
    Private Sub AddHandlers()
        For Each c As CommandBase In Commands
            AddHandler c.CssChanged, AddressOf onCssChanged
            AddHandler c.ImagingChanged, AddressOf onImagingChanged
        Next
    End Sub

    Public Property Commands() As List(Of CommandBase)
        Get
            Return _Commands
        End Get
        Set(ByVal value As List(Of CommandBase))
            _Commands = value
        End Set
    End Property
    Friend Overrides Sub Execute()
        ' Children run in list order. If one throws, the later ones do not run.
        For Each c As CommandBase In _Commands
            c.Execute()
        Next
    End Sub
    Friend Overrides Sub Undo()
        ' Last done, first undone, so a value changed twice gets back its first state.
        For i As Integer = _Commands.Count - 1 To 0 Step -1
            _Commands(i).Undo()
        Next
    End Sub
End Class
