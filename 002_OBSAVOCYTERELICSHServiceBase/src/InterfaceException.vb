''' <summary>
''' Exception carrying a code and a description, whose Message joins them as code, space, colon,
''' space, description. For example, New InterfaceException("E01", "Timeout").Message is "E01 :
''' Timeout". A Nothing part becomes empty text, giving " : Timeout" for a Nothing code.
''' </summary>
Public Class InterfaceException
    Inherits Exception

    Private _MessageDescription As String
    Public Property MessageDescription() As String
        Get
            Return Me._MessageDescription
        End Get
        Set(ByVal value As String)
            Me._MessageDescription = value
        End Set
    End Property

    Private _MessageCode As String
    Public Property MessageCode() As String
        Get
            Return Me._MessageCode
        End Get
        Set(ByVal value As String)
            Me._MessageCode = value
        End Set
    End Property


    Public Sub New(ByVal MsgCode As String, ByVal MsgDesc As String)
        Me.MessageCode = MsgCode
        Me.MessageDescription = MsgDesc
    End Sub

    Public Overrides ReadOnly Property Message() As String
        Get
            Return Me.MessageCode & " : " & Me.MessageDescription
        End Get

    End Property
End Class
