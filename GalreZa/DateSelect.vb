Namespace GalreZa
Public Class DateSelect

    ''' <summary>
    ''' Stays DateTime.MinValue unless OK is clicked, which lets callers tell Cancel apart from a
    ''' chosen date.
    ''' </summary>
    Private _selectedDate As DateTime = DateTime.MinValue

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public ReadOnly Property SelectedDate() As DateTime
        Get
            Return _selectedDate
        End Get
    End Property


    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click

        ' Read before Close, so SelectedDate keeps the picker's date afterwards.
        _selectedDate = Me.DateTimePicker1.Value
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
End Namespace
