Imports System.Data.SqlClient
Imports System.Reflection
Imports SOLVIZADefine05
Imports Xunit

''' <summary>
''' Shared test helpers: the database that the SQL Server stand-in serves, named by the settings
''' HOTEL_SERVER, HOTEL_DATABASE, HOTEL_USER and HOTEL_PASSWORD, and a watcher that answers the
''' program's dialogs.
''' </summary>
Friend Module TestSupport
    Friend Function Setting(ByVal Name As String) As String
        Return Environment.GetEnvironmentVariable(Name)
    End Function
    ''' <summary>
    ''' Opens the database the way the program does.
    ''' </summary>
    Friend Function OpenDb() As SqlConnection
        Dim db As SqlConnection = Nothing
        Assert.True(PRIRELORDefineBaseFunction.OpenDatabase(db, Setting("HOTEL_DATABASE"), Setting("HOTEL_SERVER"), Setting("HOTEL_USER"), Setting("HOTEL_PASSWORD")))
        Return db
    End Function
    Friend Sub Enter(ByVal f As Form, ByVal Name As String, ByVal Text As String)
        f.Controls.Find(Name, True)(0).Text = Text
    End Sub
    Friend Sub Choose(ByVal f As Form, ByVal Name As String, ByVal ItemText As String)
        Dim cb As ComboBox = f.Controls.Find(Name, True)(0)
        cb.SelectedIndex = cb.FindStringExact(ItemText)
    End Sub
    Friend Sub Click(ByVal f As Form, ByVal Name As String)
        CType(f.Controls.Find(Name, True)(0), Button).PerformClick()
    End Sub
    Friend Function Scalar(ByVal db As SqlConnection, ByVal sSQL As String) As Object
        Return New SqlCommand(sSQL, db).ExecuteScalar()
    End Function
End Module

''' <summary>
''' While it runs, answers each message box that opens with Answer and keeps its caption and
''' text, and hands each other form that opens to OnForm once. An exception that nothing catches is
''' kept the same way, where the program would show it in a dialog that nothing closes.
''' </summary>
Friend Class DialogWatcher
    Implements IDisposable
    Private WithEvents mTimer As New Timer With {.Interval = 100}
    Private ReadOnly mSeen As New List(Of Form)
    Public Answer As DialogResult
    Public OnForm As Action(Of Form)
    Public ReadOnly Boxes As New List(Of String)

    Public Sub New(Optional ByVal Answer As DialogResult = DialogResult.OK, Optional ByVal OnForm As Action(Of Form) = Nothing)
        Me.Answer = Answer
        Me.OnForm = OnForm
        mTimer.Start()
        AddHandler Application.ThreadException, AddressOf Unhandled
    End Sub
    Private Sub Unhandled(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
        Boxes.Add("Unhandled: " & e.Exception.Message)
    End Sub
    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Visible OrElse mSeen.Contains(f) Then Continue For
            mSeen.Add(f)
            If f.GetType().Name = "MessageBoxForm" Then
                Boxes.Add(f.Text & ": " & f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                f.DialogResult = Answer
            ElseIf OnForm IsNot Nothing Then
                f.BeginInvoke(OnForm, f)
            End If
        Next
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        mTimer.Dispose()
        RemoveHandler Application.ThreadException, AddressOf Unhandled
    End Sub
End Class
