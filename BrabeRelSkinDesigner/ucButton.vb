''' <summary>
''' A flat button with an image and a text, used for the entries of the start dialog. Clicked is
''' raised for a click anywhere on it except the "x", which raises Deleted.
''' </summary>
Public Class ucButton
    Public Event Clicked(ByVal sender As Object, ByVal e As EventArgs)
    Public Event Deleted(ByVal sender As Object, ByVal e As EventArgs)

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    Public Property Image As Image
        Get
            Return pbImage.Image
        End Get
        Set(ByVal value As Image)
            pbImage.Image = value
        End Set
    End Property

    Public Property ButtonText As String
        Get
            Return lblText.Text
        End Get
        Set(ByVal value As String)
            lblText.Text = value
        End Set
    End Property

    Dim _enabledelete As Boolean = True
    ''' <summary>
    ''' Shows the "x" that raises Deleted; True unless set otherwise.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)> _
    Public Property EnableDelete As Boolean
        Get
            Return _enabledelete
        End Get
        Set(ByVal value As Boolean)
            _enabledelete = value
            btnDelete.Visible = value
        End Set
    End Property

    Private Sub ucButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click, pbImage.Click, lblText.Click
        RaiseEvent Clicked(Me, EventArgs.Empty)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        RaiseEvent Deleted(Me, EventArgs.Empty)
    End Sub
End Class
