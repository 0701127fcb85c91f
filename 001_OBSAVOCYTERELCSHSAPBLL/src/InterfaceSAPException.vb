''' <summary>
''' An exception that carries an SAP message code and description in its own settable properties.
''' Neither constructor passes text to the base Exception, so Message keeps the default text. The
''' one-argument form leaves MessageCode as Nothing.
''' </summary>
Public Class InterfaceSAPException
    Inherits Exception

#Region "Properties"

    Public Property MessageCode() As String
        Get
            Return _MessageCode
        End Get
        Set(ByVal value As String)
            _MessageCode = value
        End Set
    End Property
    Private _MessageCode As String

    Public Property MessageDescription() As String
        Get
            Return _MessageDescription
        End Get
        Set(ByVal value As String)
            _MessageDescription = value
        End Set
    End Property
    Private _MessageDescription As String

#End Region

#Region "Constructors"
    Public Sub New(ByVal messageDescription As String)
        MyBase.New()

        Me.MessageDescription = messageDescription
    End Sub

    Public Sub New(ByVal messageCode As String, ByVal messageDescription As String)
        MyBase.New()

        Me.MessageCode = messageCode
        Me.MessageDescription = messageDescription
    End Sub
#End Region

End Class
