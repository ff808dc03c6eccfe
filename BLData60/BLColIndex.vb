Imports System.Data.SqlClient
''' <summary>
''' The rows of an ID/Ten lookup table, loaded through TableName &amp; "_Load_All", for the
''' dialog's combo boxes.
''' </summary>
Public Class BLColIndex
    Inherits BNHBaseDataClass
    ''' <summary>
    ''' Holds the loaded rows; LoadAll refills it and ShowToComboBox copies it, so a combo box stays
    ''' empty until LoadAll has run.
    ''' </summary>
    Private mCol As New List(Of BLIndex)

    Public Sub New(ByVal Table As String)
        TableName = Table
    End Sub
    Protected Overridable Function NewItem() As BLIndex
        Return New BLIndex(TableName)
    End Function
    Public Function LoadAll() As Boolean
        Dim cmdTmp As New SqlCommand(TableName & "_Load_All", DBWork)
        cmdTmp.CommandType = CommandType.StoredProcedure
        Try
            ' Clearing first means a failed read keeps only the rows read before the error, and
            ' the caller gets False after the message box.
            mCol.Clear()
            Using exReader As SqlDataReader = cmdTmp.ExecuteReader()
                While exReader.Read()
                    ' NewItem is overridable so a subclass can supply its own BLIndex type per
                    ' row.
                    Dim mObj As BLIndex = NewItem()
                    mObj.GetObject(exReader)
                    mCol.Add(mObj)
                End While
            End Using
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    Public Function ShowToComboBox(ByRef cbShow As ComboBox) As Boolean
        cbShow.Items.Clear()
        ' The combo box receives the BLIndex objects themselves.
        cbShow.Items.AddRange(mCol.ToArray())
        Return True
    End Function
End Class
