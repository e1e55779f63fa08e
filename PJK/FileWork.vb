''' <summary>
''' Práce se soubory: log a rozklad řádku CSV na pole.
''' </summary>
Public Class FileWork
    ''' <summary>Připojí na konec logu řádek s datem a časem.</summary>
    Public Sub WriteToLog(cesta As String, text As String)
        IO.File.AppendAllText(cesta, Date.Now.ToString("dd.MM.yyyy HH:mm:ss") & " " & text & Environment.NewLine)
    End Sub

    ''' <summary>Pole řádku CSV podle oddělovače; uvozovky kolem pole se odstraní.</summary>
    Public Function Get_pole(radek As String, oddel As String) As String()
        Return radek.Split(New String() {oddel}, StringSplitOptions.None).Select(Function(p) p.Trim().Trim(""""c)).ToArray()
    End Function

    ''' <summary>Pole na daném indexu, za koncem pole "".</summary>
    Public Function Dej_pole(pole As String(), index As Integer) As String
        If pole Is Nothing OrElse index < 0 OrElse index >= pole.Length Then Return ""
        Return pole(index)
    End Function
End Class
