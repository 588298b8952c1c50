Imports DevExpress.XtraReports.UI

''' <summary>Workflow history report: grouped by workflow, instance, step and user action, one label a field.</summary>
Public Class rptWFHistory
    Inherits XtraReport

    Public XrLabel1, XrLabel2, XrLabel3, XrLabel4, XrLabel5, XrLabel6, XrLabel7, XrLabel8, XrLabel9, XrLabel10 As XRLabel
    Public GroupHeader1, GroupHeader2, GroupHeader3, GroupHeader4 As GroupHeaderBand
    Public Detail As DetailBand

    Public Sub New()
        GroupHeader4 = New GroupHeaderBand With {.Name = "GroupHeader4"}
        GroupHeader3 = New GroupHeaderBand With {.Name = "GroupHeader3"}
        GroupHeader2 = New GroupHeaderBand With {.Name = "GroupHeader2"}
        GroupHeader1 = New GroupHeaderBand With {.Name = "GroupHeader1"}
        Detail = New DetailBand With {.Name = "Detail"}
        Dim labels() As XRLabel = {New XRLabel, New XRLabel, New XRLabel, New XRLabel, New XRLabel, New XRLabel, New XRLabel, New XRLabel, New XRLabel, New XRLabel}
        For i As Integer = 0 To 9
            labels(i).Name = "XrLabel" & (i + 1)
        Next
        XrLabel1 = labels(0) : XrLabel2 = labels(1) : XrLabel3 = labels(2) : XrLabel4 = labels(3) : XrLabel5 = labels(4)
        XrLabel6 = labels(5) : XrLabel7 = labels(6) : XrLabel8 = labels(7) : XrLabel9 = labels(8) : XrLabel10 = labels(9)
        ' Workflow name and start date head the workflow group, the step with its instructions and
        ' participants the process group, the ids their own groups, the action the detail rows.
        GroupHeader4.Controls.AddRange({XrLabel1, XrLabel2})
        GroupHeader3.Controls.Add(XrLabel9)
        GroupHeader2.Controls.AddRange({XrLabel3, XrLabel7, XrLabel8})
        GroupHeader1.Controls.Add(XrLabel10)
        Detail.Controls.AddRange({XrLabel4, XrLabel5, XrLabel6})
        Bands.AddRange({GroupHeader4, GroupHeader3, GroupHeader2, GroupHeader1, Detail})
    End Sub
End Class
