''' <summary>
''' Validates the connection and filter settings held on the shared Hlavni object, stopping at the
''' first problem found. Each failed check puts a Czech message into the ByRef hlaska and yields
''' False. On success hlaska is left untouched and True is returned. The checks run in a fixed
''' order: Pohoda path, that the path exists, database name, user name, then SQL server details,
''' then the document, date and warehouse filters.
''' </summary>
Public Class KontrNastaveni
    Public Function KontrolaNastaveni(ByRef hlaska As String, odkud As String) As Boolean 'odkud bylo zavoláno 1 - MAIN 2 - NASTAVENI
        Dim vr As Boolean
        With Hlavni

            If .PathPohoda = "" Then
                hlaska = "Není zadána cesta do adresáře SW Pohoda!"
                vr = False
            Else
                If Not IO.Directory.Exists(.PathPohoda) Then
                    hlaska = "Cesta zadaná do software Pohoda neexistuje!"
                    vr = False
                Else
                    If .Database = "" Then 'kontrola jména databáze
                        hlaska = "Není zadáno jméno databáze v SW Pohoda!"
                        vr = False
                    Else
                        If .NameUziv = "" Then
                            hlaska = "Není zadáno jméno uživatele pro přihlášení do SW Pohoda!"
                            vr = False
                        Else
                            ' The SQL server checks run only when SkrytSQL is False, and the admin
                            ' name and password are required only when NotMicrosoftPass is True.
                            If Not .SkrytSQL Then
                                If .ServerName = "" Then
                                    hlaska = "Není zadáno jméno SQL serveru!"
                                    vr = False
                                    ' Exit Function skips Return vr, so the function yields its
                                    ' default value False, the same result as the nested branches.
                                    Exit Function
                                End If
                                If .NotMicrosoftPass = True Then
                                    If .NameAdmin = "" Then
                                        hlaska = "Není nastaveno jméno pro přihlášení do databáze!"
                                        vr = False
                                        Exit Function
                                    End If
                                    If .PassAdmin = "" Then
                                        hlaska = "Není nastaveno heslo pro přihlášení do databáze!"
                                        vr = False
                                        Exit Function
                                    End If
                                End If
                            End If
                            ' A caller passing 2 skips the checks on ChLBDokl, the date range and
                            ' CBSklad; any other value runs them.
                            If Not odkud = 2 Then
                                If .ChLBDokl.CheckedItems.Count = 0 Then
                                    hlaska = "Musí být vybrán alespoň jeden typ dokladu!"
                                    vr = False
                                    Exit Function
                                End If
                                ' Only the date parts are compared, so two values on the same day
                                ' with different times pass.
                                If .DTOd.Value.Date > .DTDo.Value.Date Then
                                    hlaska = "Datum od nesmí být vyžší než datum do!"
                                    vr = False
                                    Exit Function
                                End If
                                If .CBSklad.Text = "" Then
                                    hlaska = "Musí být vybrán výchozí sklad!"
                                    vr = False
                                    Exit Function
                                End If
                            End If
                            vr = True
                        End If
                    End If
                End If
            End If
            Return vr
        End With
    End Function
End Class
