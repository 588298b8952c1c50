' Shows an image's width, height, horizontal and vertical resolution and bit depth in a two-column
' list view that fills the form. The values are read through GdPicture, using the image handle
' passed to the constructor.
Imports GdPicture10

''' <summary>
''' The image's properties, shown by the previewer's Properties button for the image it shows.
''' </summary>
Public Class frmProperties
    Inherits DevExpress.XtraEditors.XtraForm

    Private ReadOnly lvProperties As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}

    Public Sub New(ByVal imageID As Integer)
        Dim oImaging As New GdPictureImaging
        Text = My.Resources.PropertiesTitle
        Size = New Size(360, 240)
        StartPosition = FormStartPosition.CenterParent
        ' Both columns have empty headers. The 150 px column holds the property name and the 180
        ' px column holds its value, 330 px in all inside the 360 px form.
        lvProperties.Columns.Add("", 150)
        lvProperties.Columns.Add("", 180)
        lvProperties.Items.Add(New ListViewItem(New String() {"Width", oImaging.GetWidth(imageID).ToString}))
        lvProperties.Items.Add(New ListViewItem(New String() {"Height", oImaging.GetHeight(imageID).ToString}))
        lvProperties.Items.Add(New ListViewItem(New String() {"Horizontal resolution", oImaging.GetHorizontalResolution(imageID).ToString}))
        lvProperties.Items.Add(New ListViewItem(New String() {"Vertical resolution", oImaging.GetVerticalResolution(imageID).ToString}))
        lvProperties.Items.Add(New ListViewItem(New String() {"Bit depth", oImaging.GetBitDepth(imageID).ToString}))
        ' The list is filled before it is added, and Dock Fill makes it cover the whole client
        ' area.
        Controls.Add(lvProperties)
    End Sub
End Class
