Imports System.Data.SqlClient
Imports System.Data.OleDb
''' <summary>
''' Base of the data classes: the table whose procedures and SQL a class uses, the SQL Server
''' connection (DBWork), the offline Access connection (ACCWork) and the Load, Save and Delete
''' overloads the classes override. The key-card classes set their table through InitClass, and
''' open their readers and commands through the helpers below.
''' </summary>
Public Class BNHBaseDataClass
    Private mvarInitialise As Boolean
    Public Property TableName() As String
    Public Property DBWork() As SqlConnection
    Public Property ACCWork() As OleDbConnection
    Public Property DataIOMethod() As BNHEnumData.BNHDatabeseIOMethod
    Public Property Title() As String = ""

    Public Overridable Function Load() As Boolean
        Return False
    End Function
    Public Overridable Function Load(ByRef IsAccess As Boolean) As Boolean
        Return False
    End Function
    Public Overridable Function Save() As Boolean
        Return False
    End Function
    Public Overridable Function Save(ByRef IsAccess As Boolean) As Boolean
        Return False
    End Function
    Public Overridable Function Delete() As Boolean
        Return False
    End Function
    Public Overridable Function Delete(ByRef IsAccess As Boolean) As Boolean
        Return False
    End Function

#Region "Reader and command helpers"
    ''' <summary>
    ''' True once the object was set up on its table through InitClass.
    ''' </summary>
    Protected ReadOnly Property Initialise() As Boolean
        Get
            Return mvarInitialise
        End Get
    End Property
    Protected Sub InitClass(ByVal Table As String)
        TableName = Table
        mvarInitialise = True
    End Sub
    ''' <summary>
    ''' The SqlClient source is DBWork; with IsAccess, the OleDb source ACCWork.
    ''' </summary>
    Protected Sub InitDBSource(ByRef Source As Object)
        Source = DBWork
    End Sub
    Protected Sub InitDBSource(ByRef Source As Object, ByVal IsAccess As Boolean)
        Source = ACCWork
    End Sub
    ''' <summary>
    ''' Runs sSQL on the source and hands back its reader. The reader stays Nothing when it can't
    ''' be built.
    ''' </summary>
    Protected Sub BuildReader(ByRef Source As Object, ByVal sSQL As String, ByRef Reader As SqlDataReader)
        Try
            Reader = New SqlCommand(sSQL, Source).ExecuteReader()
        Catch ex As Exception
            Reader = Nothing
        End Try
    End Sub
    Protected Sub BuildReader(ByRef Source As Object, ByVal sSQL As String, ByRef Reader As OleDbDataReader, ByRef Conn As OleDbConnection)
        Try
            Conn = Source
            Reader = New OleDbCommand(sSQL, Conn).ExecuteReader()
        Catch ex As Exception
            Reader = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Closes the reader and lets go of the source. The connection itself belongs to the caller
    ''' and stays open.
    ''' </summary>
    Protected Sub CloseDBSource(ByRef Source As Object, Optional ByRef Reader As IDataReader = Nothing, Optional ByRef Conn As OleDbConnection = Nothing)
        If Not Reader Is Nothing Then Reader.Close()
        Reader = Nothing
        Conn = Nothing
        Source = Nothing
    End Sub
    ''' <summary>
    ''' Runs sSQL on the source (a SqlConnection or an OleDbConnection). Errors reach the caller.
    ''' </summary>
    Protected Sub DBCommand(ByRef Source As Object, ByVal sSQL As String)
        If TypeOf Source Is OleDbConnection Then
            Call New OleDbCommand(sSQL, Source).ExecuteNonQuery()
        Else
            Call New SqlCommand(sSQL, Source).ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' Puts the single value sSQL selects into Value; NULL (an empty table) leaves Value as it was.
    ''' </summary>
    Public Shared Sub GetMaxID(ByVal DBW As SqlConnection, ByVal sSQL As String, ByRef Value As Object)
        Dim myVal As Object = New SqlCommand(sSQL, DBW).ExecuteScalar()
        If Not IsDBNull(myVal) AndAlso Not myVal Is Nothing Then Value = myVal
    End Sub
    ''' <summary>
    ''' A column's value, with DBNull given as Nothing, which reads as 0, "" or the empty date.
    ''' </summary>
    Protected Shared Function ColumnValue(ByVal Value As Object) As Object
        If IsDBNull(Value) Then Return Nothing
        Return Value
    End Function
    Public Shared Sub Error_NotClass()
        MessageBox.Show("The object is not set.", "Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
    Public Shared Sub Error_NotKey(ByVal ID As Object)
        MessageBox.Show("No record has the key " & ID & ".", "Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
#End Region
End Class
