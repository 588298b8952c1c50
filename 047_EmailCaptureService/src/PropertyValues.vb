''' <summary>
''' One index value that a rule's filing gives the attachments it captures: the property of the attachment profile
''' and the value, which may name parts of the mail (GetPropertyValue) and hold several values split by ♠.
''' </summary>
Public Class AttachmentProperty
    Public Property EmailFillingId As String
    Public Property PropertyId As String
    Public Property PropertyValue As String
End Class

''' <summary>
''' One index value that a rule's filing gives the mail it saves, as AttachmentProperty does for the attachments.
''' </summary>
Public Class EmailProperty
    Public Property EmailFillingId As String
    Public Property PropertyId As String
    Public Property PropertyValue As String
End Class
