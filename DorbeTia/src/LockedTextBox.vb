''' <summary>
''' Engine's receive buffer: the port's thread appends to it while a worker reads it, and Mono's
''' TextBox is not safe for that, so every access takes one lock.
''' </summary>
Public Class LockedTextBox
    Inherits TextBox

    Private ReadOnly Gate As New Object

    Public Overrides Property Text() As String
        Get
            SyncLock Gate
                Return MyBase.Text
            End SyncLock
        End Get
        Set(ByVal Value As String)
            SyncLock Gate
                MyBase.Text = Value
            End SyncLock
        End Set
    End Property

    Public Overrides ReadOnly Property TextLength() As Integer
        Get
            SyncLock Gate
                Return MyBase.TextLength
            End SyncLock
        End Get
    End Property

    Public Shadows ReadOnly Property Lines() As String()
        Get
            SyncLock Gate
                Return MyBase.Lines
            End SyncLock
        End Get
    End Property

    Public Shadows Sub AppendText(ByVal Value As String)
        SyncLock Gate
            MyBase.AppendText(Value)
        End SyncLock
    End Sub

    Public Shadows Sub Clear()
        SyncLock Gate
            MyBase.Clear()
        End SyncLock
    End Sub

End Class
