' Wraps the four web-service URL settings and the proxy timeout behind shared getters and setters;
' GTBLL and OTBLL read the GT and OT URLs from here before each call. Set methods change the value
' held in the shared My.Settings instance, so later Get calls in the same process return it.
Imports System.Configuration

Public Class Setting

    Public Class WSSetting

        Private Shared _WSTimeOut As Integer

        Public Shared Sub SetWSGRProcess(ByVal conString As String)

            My.Settings.Item("OBSAVO_CYTEREL_CSH_SAPBLL_WRSAPService_GRProcess") = conString

        End Sub

        Public Shared Function GetWSGRProcess() As String
            Return My.Settings.Item("OBSAVO_CYTEREL_CSH_SAPBLL_WRSAPService_GRProcess").ToString()
        End Function

        Public Shared Sub SetWSGIProcess(ByVal conString As String)

            My.Settings.Item("OBSAVO_CYTEREL_CSH_SAPBLL_WRSAPService_GIProcess") = conString

        End Sub

        Public Shared Function GetWSGIProcess() As String
            Return My.Settings.Item("OBSAVO_CYTEREL_CSH_SAPBLL_WRSAPService_GIProcess").ToString()
        End Function

        Public Shared Sub SetWSGTProcess(ByVal conString As String)

            My.Settings.Item("OBSAVO_CYTEREL_CSH_SAPBLL_WRSAPService_GTProcess") = conString

        End Sub

        Public Shared Function GetWSGTProcess() As String
            Return My.Settings.Item("OBSAVO_CYTEREL_CSH_SAPBLL_WRSAPService_GTProcess").ToString()
        End Function

        Public Shared Sub SetWSOTProcess(ByVal conString As String)

            My.Settings.Item("OBSAVO_CYTEREL_CSH_SAPBLL_WRSAPService_OTProcess") = conString

        End Sub

        Public Shared Function GetWSOTProcess() As String
            Return My.Settings.Item("OBSAVO_CYTEREL_CSH_SAPBLL_WRSAPService_OTProcess").ToString()
        End Function

        ''' <summary>
        ''' The getter enforces a floor of 150000 and writes it back to the field. An unset value of
        ''' 0, or a set value of 60000, both come back as 150000, while 200000 is returned
        ''' unchanged.
        ''' </summary>
        Public Shared Property WSTimeOut() As Int32
            Get
                If _WSTimeOut < 150000 Then
                    _WSTimeOut = 150000
                End If
                Return _WSTimeOut
            End Get
            Set(ByVal value As Int32)
                _WSTimeOut = value
            End Set
        End Property

    End Class

End Class
