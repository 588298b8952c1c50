''' <summary>
''' Holds the settings of one report column, which are its order, property, report, data type, user
''' and size, as plain properties, and Dispose resets them all.
''' </summary>
Public Class Report_columns
    Implements IReport_Columns, IDisposable
#Region " Public Properties "
    Public Property ORDERID As Short Implements IReport_Columns.ORDERID
    Public Property PROPERTYID As String Implements IReport_Columns.PROPERTYID
    Public Property REPORTID As String Implements IReport_Columns.REPORTID
    Public Property DATATYPE As String Implements IReport_Columns.DATATYPE
    Public Property USERID As String Implements IReport_Columns.USERID
    Public Property COLUMN_SIZE As Double Implements IReport_Columns.COLUMN_SIZE

#End Region

#Region " IDisposable Support "
    Private disposedValue As Boolean
    ''' <summary>
    ''' ORDERID and COLUMN_SIZE are value types, so setting them to Nothing makes them 0, while the
    ''' string properties become Nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Me.ORDERID = Nothing
                Me.PROPERTYID = Nothing
                Me.REPORTID = Nothing
                Me.USERID = Nothing
                Me.DATATYPE = Nothing
                Me.COLUMN_SIZE = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
