''' <summary>
''' Orders chat XmlNodes by posting time: date, then date_usec, then the comment number no.
''' Missing or non-numeric attributes count as 0.
''' </summary>
Public Class clsChatNodeSorter
    Implements IComparer

    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        For Each attr As String In {"date", "date_usec", "no"}
            Dim vx As Double = getValue(CType(x, Xml.XmlElement), attr)
            Dim vy As Double = getValue(CType(y, Xml.XmlElement), attr)
            If vx > vy Then Return 1
            If vx < vy Then Return -1
        Next
        Return 0
    End Function

    Private Shared Function getValue(ByVal element As Xml.XmlElement, ByVal attr As String) As Double
        Dim v As Double = 0
        Double.TryParse(element.GetAttribute(attr), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, v)
        Return v
    End Function
End Class
