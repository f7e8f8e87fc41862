''' <summary>
''' Keeps the messages that the library logs instead of throwing, so that the program hosting
''' its controls can read them. It shows no dialog and writes no log file.
''' </summary>
Public Class TORTERIOMessaging

    Public Enum MsgTypes
        Undefined = 0
    End Enum

    ''' <summary>
    ''' One logged message with its source and type.
    ''' </summary>
    Public Class Message
        Public ReadOnly Text As String
        Public ReadOnly Source As String
        Public ReadOnly MsgType As MsgTypes

        Public Sub New(ByVal Text As String, ByVal Source As String, ByVal MsgType As MsgTypes)
            Me.Text = Text
            Me.Source = Source
            Me.MsgType = MsgType
        End Sub
    End Class

    Private Shared pMessages As New List(Of Message)

    ''' <summary>
    ''' Every message logged so far, oldest first.
    ''' </summary>
    Public Shared ReadOnly Property Messages() As List(Of Message)
        Get
            Return pMessages
        End Get
    End Property

    ''' <summary>
    ''' Keeps MessageText with its Source and MsgType. Ex, ShowMessage and Owner are taken as the
    ''' callers pass them and have no effect here.
    ''' </summary>
    Public Shared Sub MessageAdd(ByVal MessageText As String, ByVal Source As String, ByVal Ex As Exception, ByVal MsgType As MsgTypes, ByVal ShowMessage As Boolean, ByVal Owner As Object)
        pMessages.Add(New Message(MessageText, Source, MsgType))
    End Sub

End Class
