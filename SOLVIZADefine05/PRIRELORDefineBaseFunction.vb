' Provides shared startup helpers: one parses a fixed-layout date string, one opens a SQL Server
' connection with a user ID and password, and one reads the hotel GUID. GetHotelGUID needs the
' connection that OpenDatabase returns through its ByRef argument, already open. Each helper
' catches its own exceptions and reports failure through its return value: the fallback date,
' False, or Guid.Empty.
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Windows.Forms
Public Class PRIRELORDefineBaseFunction

    ''' <summary>
    ''' Reads fixed positions only: the year from characters 0-3, the month from 5-6 and the day
    ''' from 8-9. Characters 4 and 7 are never checked, so dash and slash separators both parse.
    ''' Nothing, short input, non-digits or an impossible month such as 13 all fall through to
    ''' BNH_MIN_DATE.
    ''' </summary>
    Public Shared Function CreateDateFromString_YYYY_MM_DD(ByVal sFrom As String) As Date
        Try
            Dim sYear As String = sFrom.Substring(0, 4)
            Dim sMonth As String = sFrom.Substring(5, 2)
            Dim sDay As String = sFrom.Substring(8, 2)
            Return New Date(CInt(sYear), CInt(sMonth), CInt(sDay))
        Catch ex As Exception
            Return BNH_MIN_DATE
        End Try
    End Function

    ''' <summary>
    ''' DBW is replaced before connecting, so on failure it holds a new, unopened connection rather
    ''' than Nothing. A Nothing user name throws on Trim and is reported like any other login error.
    ''' On success, the caller owns the open connection and must close it.
    ''' </summary>
    Public Shared Function OpenDatabase(ByRef DBW As SqlConnection, ByVal sCfgDatabaseName As String, ByVal sCfgServeName As String, ByVal mStrUserLogin As String, ByVal mStrPasswordLogin As String) As Boolean
        Try
            DBW = New SqlConnection
            Dim csb As New SqlConnectionStringBuilder
            csb.UserID = mStrUserLogin.Trim
            csb.Password = If(mStrPasswordLogin, "")
            csb.InitialCatalog = If(sCfgDatabaseName, "")
            csb.DataSource = If(sCfgServeName, "")
            DBW.ConnectionString = csb.ConnectionString
            DBW.Open()
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Login Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Works like the overload above, but also copies the error text into sRetError. On success,
    ''' sRetError is left as it was passed in.
    ''' </summary>
    Public Shared Function OpenDatabase(ByRef DBW As SqlConnection, ByVal sCfgDatabaseName As String, ByVal sCfgServeName As String, ByVal mStrUserLogin As String, ByVal mStrPasswordLogin As String, ByRef sRetError As String) As Boolean
        Try
            DBW = New SqlConnection
            Dim csb As New SqlConnectionStringBuilder
            csb.UserID = mStrUserLogin.Trim
            csb.Password = If(mStrPasswordLogin, "")
            csb.InitialCatalog = If(sCfgDatabaseName, "")
            csb.DataSource = If(sCfgServeName, "")
            DBW.ConnectionString = csb.ConnectionString
            DBW.Open()
            Return True
        Catch ex As Exception
            sRetError = ex.Message
            MessageBox.Show(ex.Message, "Login Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' ExecuteScalar gives Nothing when there are no rows, and Nothing converts to Guid.Empty;
    ''' DBNull also returns Guid.Empty. The inner Catch turns query errors, such as a closed
    ''' connection, into Guid.Empty as well, so a caller cannot tell an error from a missing value.
    ''' </summary>
    Public Shared Function GetHotelGUID(ByRef DBW As SqlConnection) As Guid
        Try
            Try
                Dim sSql As String
                Dim comTmp As New SqlCommand
                sSql = "Select Top (1) [GUID] from DMUC_CHHotelSetting where id=1"
                comTmp.CommandText = sSql
                comTmp.Connection = DBW
                comTmp.CommandType = CommandType.Text
                Dim myVal As Object = comTmp.ExecuteScalar
                If Not IsDBNull(myVal) Then
                    Return myVal
                End If
                Return Guid.Empty
            Catch ex As Exception
                Return Guid.Empty
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, "Get Hotel Guid", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Guid.Empty
        End Try
    End Function

    Public Const BNH_MIN_DATE As Date = #1/1/1900#
End Class
