Imports System.Data.SqlClient

''' <summary>
''' Reads and writes the interface-log database behind the DAL, at the address of ServiceBase's
''' default TierConnectionString.
''' </summary>
Module Database

    Public Const ConnectionString As String = "Data Source=(local);Initial Catalog=NPICONSOHDB"

    ''' <summary>
    ''' Runs sql with the values as @p0, @p1, ... and returns what it selects.
    ''' </summary>
    Public Function Query(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
        Dim result As New DataTable
        Using adapter As New SqlDataAdapter(sql, ConnectionString)
            For i As Integer = 0 To values.Length - 1
                adapter.SelectCommand.Parameters.AddWithValue("@p" & i, values(i))
            Next
            adapter.Fill(result)
        End Using
        Return result
    End Function

End Module
