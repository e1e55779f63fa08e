Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Pomocník testů: čekání s pumpováním zpráv a zavírání modálních oken, jejichž texty si pamatuje.
''' </summary>
Public Module Okna

    ''' <summary>Texty modálních oken (titulek | obsah), která testy zavřely.</summary>
    Public ReadOnly Zpravy As New List(Of String)
    ''' <summary>Obsluha modálního okna místo zavření; vrací True, když okno obsloužila.</summary>
    Public Akce As Func(Of Form, Boolean)
    Private Casovac As Windows.Forms.Timer
    Private vlakno As Integer

    ''' <summary>Pumpuje zprávy, dokud podmínka neplatí, nejvýš timeout sekund.</summary>
    Public Function Cekej(podminka As Func(Of Boolean), Optional timeout As Integer = 30) As Boolean
        Dim konec = Date.Now.AddSeconds(timeout)
        Do Until podminka()
            If Date.Now > konec Then Return False
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>Zapne hlídání: každé modální okno se zavře a jeho text se zapíše do Zpravy.</summary>
    Public Sub ZavirejModalni()
        If SynchronizationContext.Current Is Nothing OrElse Not TypeOf SynchronizationContext.Current Is WindowsFormsSynchronizationContext Then
            SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        End If
        Zpravy.Clear()
        Akce = Nothing
        ' Časovač tiká ve vlákně, které ho založilo; každé vlákno testu má svůj.
        If Casovac Is Nothing OrElse vlakno <> Thread.CurrentThread.ManagedThreadId Then
            Casovac = New Windows.Forms.Timer With {.Interval = 100}
            AddHandler Casovac.Tick, AddressOf Casovac_Tick
            vlakno = Thread.CurrentThread.ManagedThreadId
            Casovac.Start()
        End If
    End Sub

    Private Sub Casovac_Tick(sender As Object, e As EventArgs)
        If sender IsNot Casovac Then Return
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.Modal AndAlso f.Visible Then
                If Akce IsNot Nothing AndAlso Akce(f) Then Continue For
                Zpravy.Add(f.Text & " | " & TextOkna(f))
                f.DialogResult = DialogResult.Cancel
                f.Close()
            End If
        Next
    End Sub

    ''' <summary>Obsah okna: texty jeho popisků, u MessageBoxu pod Mono jeho zpráva.</summary>
    Private Function TextOkna(f As Form) As String
        Dim pole = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If pole IsNot Nothing Then Return CStr(pole.GetValue(f))
        Return String.Join(" ", Potomci(f).OfType(Of Label).Select(Function(l) l.Text))
    End Function

    Public Function Potomci(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Potomci(x)))
    End Function

    ''' <summary>Text bubliny prvku z ToolTipu, který se na prvek pověsil (je handlerem jeho MouseEnter).</summary>
    Public Function Tip(c As Control) As String
        Dim klic = GetType(Control).GetField("MouseEnterEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Dim udalosti = CType(GetType(ComponentModel.Component).GetProperty("Events", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(c), ComponentModel.EventHandlerList)
        Dim d = udalosti(klic)
        If d Is Nothing Then Return ""
        Return String.Join(" ", d.GetInvocationList.Select(Function(h) h.Target).OfType(Of ToolTip).Select(Function(t) t.GetToolTip(c)))
    End Function

    ''' <summary>Zavře hlavní okno programu a všechna okna, která nechal otevřená.</summary>
    Public Sub Zavri(frm As Form)
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x IsNot frm).ToList
            f.Dispose()
        Next
        frm.Close()
    End Sub

    ''' <summary>Klik na tlačítko okna s daným textem až ze smyčky zpráv okna (ne uvnitř tiku).</summary>
    Public Sub Klikni(f As Form, text As String)
        Dim b = Potomci(f).OfType(Of Button).First(Function(x) x.Text = text)
        f.BeginInvoke(New Action(AddressOf b.PerformClick))
    End Sub

    ''' <summary>Vyvolá chráněnou metodu On* prvku, jako by ji vyvolal uživatel (dvojklik, klik myší).</summary>
    Public Sub Udalost(c As Control, metoda As String, e As EventArgs)
        GetType(Control).GetMethod(metoda, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {e.GetType}, Nothing).Invoke(c, {e})
    End Sub

    ''' <summary>Barva bodu obrazovky (snímek z X serveru, tedy i kresby mimo Paint).</summary>
    Public Function BodObrazovky(p As Point) As Color
        Using bmp As New Bitmap(1, 1)
            Using g = Graphics.FromImage(bmp)
                g.CopyFromScreen(p, Point.Empty, New Size(1, 1))
            End Using
            Return bmp.GetPixel(0, 0)
        End Using
    End Function
End Module
