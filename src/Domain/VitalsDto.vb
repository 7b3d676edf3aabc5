Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' One row of a department's vitals mapping, as the page reads it from the grid.
    ''' </summary>
    Public Class VitalsDto
        Public Property DvcType As String
        ''' <summary>The text of the row's Order box.</summary>
        Public Property DvnOrder As String
        Public Property DvcOpActive As String
        Public Property DvcIpActive As String
    End Class
End Namespace
