Imports System.IO

''' <summary>
''' Gemeinsame Hilfen der Tests von 001 und 002: ein Datenordner mit Tabellen, wie sie die Portale
''' liefern, und der Ablauf eines Programmstarts.
''' </summary>
Public Module Testumgebung

    Public Gestern As Date = Today.AddDays(-1)

    ''' <summary>
    ''' Legt einen leeren Datenordner an und macht ihn zum Arbeitsordner. c:\temp\ (mit MONO_IOMAP
    ''' c:/temp/ im Arbeitsordner), das der Designer vor dem Laden der Einstellungen liest, zeigt
    ''' auf ihn selbst.
    ''' </summary>
    Public Function NeuerDatenordner() As String
        Dim ordner As String = Path.Combine(Path.GetTempPath(), "pvtest_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(ordner, "c:"))
        Process.Start("ln", "-s .. """ & Path.Combine(ordner, "c:", "temp") & """").WaitForExit()
        Environment.CurrentDirectory = ordner
        Return ordner & "/"
    End Function

    Private Function Zahl(ByVal wert As Double) As String
        Return wert.ToString("0.00")
    End Function

    ''' <summary>Tagestabelle id_Jahr_Monat_0_t.txt: Tag in Feld 0, kWh in Feld 3.</summary>
    Public Sub Tagestabelle(ByVal ordner As String, ByVal id As Integer, ByVal jahr As Integer, ByVal monat As Integer, ByVal werte As Dictionary(Of Integer, Double))
        Dim zeilen As New List(Of String) From {"Anlage " & id, "Solaranlage", "-----", "Tag; Monat; Jahr; Einspeisung in kWh", " "}
        For Each w In werte
            zeilen.Add(w.Key.ToString("00") & "; " & monat.ToString("00") & "; " & jahr & "; " & Zahl(w.Value))
        Next
        File.WriteAllLines(ordner & id & "_" & jahr & "_" & monat & "_0_t.txt", zeilen)
    End Sub

    ''' <summary>Monatstabelle id_Jahr_0_0_m.txt: Monat in Feld 0, kWh in Feld 2.</summary>
    Public Sub Monatstabelle(ByVal ordner As String, ByVal id As Integer, ByVal jahr As Integer, ByVal werte As Dictionary(Of Integer, Double))
        Dim zeilen As New List(Of String) From {"Anlage " & id, "Monat; Jahr; kWh", "-----"}
        For Each w In werte
            zeilen.Add(w.Key.ToString("00") & "; " & jahr & "; " & Zahl(w.Value))
        Next
        File.WriteAllLines(ordner & id & "_" & jahr & "_0_0_m.txt", zeilen)
    End Sub

    ''' <summary>Minutentabelle id_Jahr_Monat_Tag_min.txt: vier Kopfzeilen, dann eine Zeile je Minute, Wert in Feld 5.</summary>
    Public Sub Minutentabelle(ByVal ordner As String, ByVal id As Integer, ByVal tag As Date, ByVal wert As Func(Of Integer, Double))
        Dim zeilen As New List(Of String) From {"Anlage " & id, "Minutenwerte", "-----", "Zeit; Tag; Monat; Jahr; Leistung"}
        For m As Integer = 0 To 24 * 60 - 1
            zeilen.Add((m \ 60) & "; " & (m Mod 60) & "; " & tag.Day & "; " & tag.Month & "; " & tag.Year & "; " & Zahl(wert(m)))
        Next
        File.WriteAllLines(ordner & id & "_" & tag.Year & "_" & tag.Month & "_" & tag.Day & "_min.txt", zeilen)
    End Sub

    ''' <summary>
    ''' Die Daten der Tests: Home (1596) liefert am Tag t genau t kWh, Pellarex (1675) 2 t und die
    ''' dritte Anlage (1665) 3 t, im Monat von gestern bis gestern und im ganzen Monat des Vorjahres;
    ''' die Monatstabellen führen die Summen der Tage.
    ''' </summary>
    Public Sub Beispieldaten(ByVal ordner As String)
        Dim ids() As Integer = {1596, 1675, 1665}
        For k = 0 To 2
            For Each jahr In {Gestern.Year - 1, Gestern.Year}
                Dim monate As New Dictionary(Of Integer, Double)
                For monat = 1 To 12
                    Dim letzter As Integer = Date.DaysInMonth(jahr, monat)
                    If jahr = Gestern.Year AndAlso monat > Gestern.Month Then Exit For
                    If jahr = Gestern.Year AndAlso monat = Gestern.Month Then letzter = Gestern.Day
                    Dim tage As New Dictionary(Of Integer, Double)
                    For t = 1 To letzter
                        tage(t) = (k + 1) * t
                    Next
                    Tagestabelle(ordner, ids(k), jahr, monat, tage)
                    monate(monat) = tage.Values.Sum()
                Next
                Monatstabelle(ordner, ids(k), jahr, monate)
            Next
        Next
    End Sub

    ''' <summary>Startet Form1 wie MyApplication, mit ordner als Speicherort.</summary>
    Friend Function Starten(ByVal ordner As String, Optional ByVal einstellen As Action(Of Einstellungen) = Nothing) As Form1
        With Einstellungen.Default
            For Each e As Configuration.SettingsProperty In .Properties
                .Item(e.Name) = ComponentModel.TypeDescriptor.GetConverter(e.PropertyType).ConvertFromInvariantString(e.DefaultValue)
            Next
            .Speicherort = ordner
            .MinimiertStarten = False
            .UploadHomeNachSonnenertrag = False
            .LoggerHome = "127.0.0.1"
            .LoggerPellarex = "127.0.0.1"
            If einstellen IsNot Nothing Then einstellen(Einstellungen.Default)
            .Save()
        End With
        Dim f As New Form1
        f.Show()
        ' Timer4 liest von 21 bis 7 Uhr den Zählerstand als neuen Bezug ein: die Tests laufen zu jeder Uhrzeit gleich.
        f.Timer4.Stop()
        Warten()
        Return f
    End Function

    ''' <summary>Lässt die Nachrichtenschleife laufen, bis Ereignisse und Zeichnen erledigt sind.</summary>
    Public Sub Warten(Optional ByVal ms As Integer = 200)
        Dim ende As Date = Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < ende
    End Sub

    ''' <summary>Der Ordner mit den gebauten Stand-ins (stubs/).</summary>
    Public Function Stubs(ByVal pfad As String) As String
        Return IO.Path.GetFullPath(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Testumgebung).Assembly.Location), "../../../../../stubs", pfad))
    End Function

    ''' <summary>Startet einen Stand-in-Dienst und wartet, bis er auf port Verbindungen annimmt.</summary>
    Public Function DienstStarten(ByVal datei As String, ByVal argumente As String, ByVal port As Integer) As Process
        Dim dienst = Process.Start(New ProcessStartInfo(datei, argumente) With {.UseShellExecute = False})
        For versuch = 1 To 100
            Try
                Using verbindung As New Net.Sockets.TcpClient("127.0.0.1", port)
                End Using
                Exit For
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Return dienst
    End Function

    ''' <summary>Beendet einen Stand-in-Dienst und wartet, bis sein Port frei ist.</summary>
    Public Sub DienstBeenden(ByVal dienst As Process)
        If Not dienst.HasExited Then dienst.Kill()
        dienst.WaitForExit()
    End Sub

    ''' <summary>Klickt einen Knopf wie ein Anwender: erst seine Registerkarte wählen, dann klicken.</summary>
    Public Sub Klicken(ByVal knopf As Button)
        Dim teil As Control = knopf
        While teil IsNot Nothing
            If TypeOf teil Is TabPage Then CType(teil.Parent, TabControl).SelectedTab = CType(teil, TabPage)
            teil = teil.Parent
        End While
        knopf.PerformClick()
        Warten()
    End Sub

End Module
