' Loads the user's saved index values into a grid when the form opens, and hands the focused row
' back through three properties. OK or a double-click copies that row's values and closes the
' dialog with OK, so callers read the properties only after ShowDialog returns OK.
Imports GalbeRio

''' <summary>
''' Lists the index values the user saved as favourites or recent entries (META_SETDATA) and returns
''' the chosen one: its display text, its PROPERTYID♠value♣... string and its profile.
''' </summary>
Public Class frmFillMetadata
    Dim strUserID As String
    Dim ObjDB As DBOperation.clsSQLDBOperation

    Public Property DisplayMetadataValue As String
    Public Property ActualMetadataValue As String
    Public Property ProfileID As String

    Public Sub New(ByVal UserID As String, ByVal objDBOp As DBOperation.clsSQLDBOperation)
        InitializeComponent()
        strUserID = UserID
        ObjDB = objDBOp
    End Sub

    Private Sub frmFillMetadata_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            gdMetadata.DataSource = ObjDB.storeProcedureDataTable("META_GETDATA", New ArrayList From {"USERID"}, New ArrayList From {strUserID})
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvMetadata.Columns
                ' Only DISPLAYVALUE is shown; ACTUALVALUE and PROFILEID stay in the data source
                ' for the OK handler to read.
                col.Visible = (col.FieldName = "DISPLAYVALUE")
            Next
        Catch ex As Exception
            ' On failure the error is logged and the grid stays empty.
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click, gdMetadata.DoubleClick
        ' A negative handle means no data row is focused, so the dialog stays open and the
        ' properties keep their values.
        If gvMetadata.FocusedRowHandle < 0 Then Exit Sub
        DisplayMetadataValue = gvMetadata.GetFocusedRowCellValue("DISPLAYVALUE").ToString
        ActualMetadataValue = gvMetadata.GetFocusedRowCellValue("ACTUALVALUE").ToString
        ProfileID = gvMetadata.GetFocusedRowCellValue("PROFILEID").ToString
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
