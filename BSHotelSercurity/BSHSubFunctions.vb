Imports System.Data.SqlClient
''' <summary>
''' Small shared database helpers of the security part.
''' </summary>
Public Class BSHSubFunctions
    ''' <summary>
    ''' Reads the server clock with getdate(). A closed connection or a failed query sets
    ''' mDateServe to 1/1/1900 and gives False.
    ''' </summary>
    Public Shared Function GetServeDate(ByRef mDateServe As Date, ByVal SQLOpen As SqlConnection) As Boolean
        Try
            If SQLOpen.State = ConnectionState.Open Then
                mDateServe = New SqlCommand("select getdate()", SQLOpen).ExecuteScalar()
                Return True
            End If
        Catch ex As Exception
        End Try
        mDateServe = New Date(1900, 1, 1)
        Return False
    End Function
End Class
