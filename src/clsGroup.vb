''' <summary>
''' A named group of dealers, shown together on the delta screen, with its running peak margin.
''' </summary>
Public Class clsGroup
    Public Dealers As New List(Of String)
    Public PeakMargin As Double = 0
End Class
