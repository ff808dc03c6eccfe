''' <summary>
''' How a record reaches its database: IOSQLStringGet through SqlClient (DBWork), IODSPStringGet
''' through OleDb to the offline Access file (ACCWork).
''' </summary>
Public Class BNHEnumData
    Public Enum BNHDatabeseIOMethod
        IOSQLStringGet = 0
        IODSPStringGet = 1
    End Enum
End Class
