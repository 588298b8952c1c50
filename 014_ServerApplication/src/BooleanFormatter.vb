''' <summary>
''' Turns any value into one of two caller-supplied strings. GetFormat returns the instance for
''' every requested type, so String.Format passes each argument to Format, which tests it with
''' Convert.ToBoolean and ignores the format string.
''' </summary>
Friend Class BooleanFormatter
    Implements IFormatProvider, ICustomFormatter

    Private trueString As String
    Private falseString As String

    Public Sub New(trueString As String, falseString As String)
        Me.trueString = trueString
        Me.falseString = falseString
    End Sub

    Public Function GetFormat(type As Type) As Object Implements IFormatProvider.GetFormat
        Return Me
    End Function

    Public Function Format(formatString As String, arg As Object, formatProvider As IFormatProvider) As String Implements ICustomFormatter.Format
        Dim result As String
        If Convert.ToBoolean(arg) Then
            result = trueString
        Else
            result = falseString
        End If
        Return result
    End Function
End Class
