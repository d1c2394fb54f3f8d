Imports _2011_02_25_SelteLio_Webseite_auslesen
Imports Einstellungen = _2011_02_25_SelteLio_Webseite_auslesen.My.MySettings

Public Module Programm
    ''' <summary>Startet Form1 wie MyApplication, mit ordner als Speicherort.</summary>
    Public Function Starten(ByVal ordner As String) As Form1
        With Einstellungen.Default
            .Reload()
            .Speicherort = ordner
            .MinimiertStarten = False
            .UploadHomeNachSonnenertrag = False
            .Aktualisierung = False
            .Standort = "unbekannt"
            .Save()
        End With
        Dim f As New Form1
        f.Show()
        Warten()
        Return f
    End Function
End Module

Public Class StartTests

    <Fact>
    Public Sub Start_zeigt_den_Monat_von_gestern()
        Dim ordner = NeuerDatenordner()
        Beispieldaten(ordner)
        Dim f = Starten(ordner)
        Try
            Console.WriteLine(f.Label1.Text & "|" & f.monthBox.Text & "|" & f.yearBox.Text)
            For Each it As ListViewItem In f.dayList.Items
                Console.WriteLine(String.Join(" | ", it.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text)))
            Next
            Assert.Equal("Daten aktuell", f.Label1.Text)
            Assert.Equal(Gestern.Month.ToString, f.monthBox.Text)
        Finally
            f.Close()
        End Try
    End Sub

End Class
