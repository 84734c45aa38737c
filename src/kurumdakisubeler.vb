''' <summary>
''' Plain record pairing the string subeadi with seven Double fields that stay zero until assigned.
''' </summary>
Public Class kurumdakisubeler
    Public subeadi As String
    Public turkceort As Double
    Public sosort As Double
    Public dinort As Double
    Public ingort As Double
    Public matort As Double
    Public fenort As Double
    Public puanort As Double
End Class
