''' <summary>
''' Jedna položka dokladu (pohyb zásoby): Id karty, kód (ids), název, prodané množství, stav zásoby,
''' číslo a název dodavatele.
''' </summary>
Public Class DataPohybu
    Public Property Id As String = ""
    Public Property Ids As String = ""
    Public Property Nazev As String = ""
    Public Property Mnozstvi As String = ""
    Public Property StavZas As String = ""
    Public Property IdDod As String = ""
    Public Property NazDod As String = ""
End Class
