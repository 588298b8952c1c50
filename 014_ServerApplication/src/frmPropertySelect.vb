' Lets the user pick properties from the PROPERTIES table in a checkable tree and returns the
' choice through the shared dsProp data set. Loading fills dsProp, optionally narrowed by
' strQuery, which a caller must set before the form loads. OK then removes every unchecked row, so
' dsProp holds only the checked properties. Callers should read dsProp only after the dialog
' returns OK.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList
Imports Microsoft.VisualBasic.Interaction
Public Class frmPropertySelect
	Inherits DevExpress.XtraEditors.XtraForm
	
	Public Shared dsProp As DataSet
	''' <summary>
	''' This text is spliced verbatim between the table name and ORDER BY, so it must be a valid SQL
	''' fragment such as a WHERE clause; when it is empty, all properties load.
	''' </summary>
	Public strQuery As String
	
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub
	
	Private Sub frmPropertySelect_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Try
            LoadApplicationIcon(Me)
            dsProp = New DataSet
			
			If strQuery = "" Then
				dsProp = objDB.cmdDataset("SELECT PROPERTYID,PROPERTYNAME ,DATATYPE FROM PROPERTIES ORDER BY PROPERTYNAME")
			Else
				dsProp = objDB.cmdDataset("SELECT PROPERTYID,PROPERTYNAME ,DATATYPE FROM PROPERTIES " & strQuery & " ORDER BY PROPERTYNAME")
			End If
			trvProperty.ParentFieldName = dsProp.Tables(0).Columns(0).ColumnName
			trvProperty.DataSource = dsProp.Tables(0)
			Dim pkeys(1) As DataColumn
            pkeys(0) = dsProp.Tables(0).Columns(0)
            ' Keying the table on PROPERTYID is what lets btnOk_Click locate rows with Rows.Find,
            ' which throws when a table has no primary key.
            dsProp.Tables(0).PrimaryKey = pkeys
            trvProperty.Columns("PROPERTYNAME").Caption = My.Resources.Cap_IndexName
            trvProperty.Columns("DATATYPE").Visible = False
        Catch ex As Exception
			WriteLogServer(ex.ToString)
			If show_error Then
                MessageBox.Show(ex.ToString)
            End If
		End Try
	End Sub
	
	Private Sub btnOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOk.Click
		Dim i As Integer
		Try
            Dim arrIDs As New ArrayList

            ' Only top-level nodes are scanned, and unchecked IDs are collected first so the rows
            ' are deleted in a separate pass.
            For i = 0 To trvProperty.Nodes.Count - 1
                If trvProperty.Nodes(i).Checked = False Then
                    arrIDs.Add(trvProperty.Nodes.Item(i).Item("PROPERTYID"))
                End If
            Next

            For i = 0 To arrIDs.Count - 1
                dsProp.Tables(0).NewRow()
                dsProp.Tables(0).Rows.Find(arrIDs(i)).Delete()
            Next
            ' AcceptChanges drops the deleted rows for good; for example, five loaded rows with
            ' two checked leave two rows in dsProp.
            dsProp.Tables(0).AcceptChanges()
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
			WriteLogServer(ex.ToString)
			If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
End Class
