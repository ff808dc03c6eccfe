Imports System.Data.SqlClient
Imports System.Data.OleDb
''' <summary>
''' One row of an ID/Ten lookup table, read through TableName &amp; "_Load" with @mvarID. It shows
''' as its Ten, so combo boxes find it by name.
''' </summary>
Public Class BLIndex
    Inherits BNHBaseDataClass
    Public Property ID() As Integer
    Public Property Ten() As String = ""

    Public Sub New(ByVal Table As String)
        TableName = Table
    End Sub
    Public Overrides Function Load() As Boolean
        Dim cmdTmp As New SqlCommand(TableName & "_Load", DBWork)
        cmdTmp.CommandType = CommandType.StoredProcedure
        cmdTmp.Parameters.AddWithValue("@mvarID", ID)
        Return LoadFrom(cmdTmp)
    End Function
    Public Overrides Function Load(ByRef IsAccess As Boolean) As Boolean
        Dim cmdTmp As New OleDbCommand(TableName & "_Load", ACCWork)
        cmdTmp.CommandType = CommandType.StoredProcedure
        cmdTmp.Parameters.AddWithValue("@mvarID", ID)
        Return LoadFrom(cmdTmp)
    End Function
    ''' <summary>
    ''' Fills the object from the first row; with no row it keeps its values and gives False.
    ''' </summary>
    Private Function LoadFrom(ByVal cmdTmp As IDbCommand) As Boolean
        Try
            Using exReader As IDataReader = cmdTmp.ExecuteReader()
                If Not exReader.Read() Then Return False
                GetObject(exReader)
            End Using
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    Protected Friend Overridable Sub GetObject(ByVal Row As IDataRecord)
        ID = Row(0)
        Ten = Row(1) & ""
    End Sub
    Public Overrides Function ToString() As String
        Return Ten
    End Function
End Class
