Imports System.Reflection
Imports _2011_02_25_SelteLio_Webseite_auslesen
Imports Einst = _2011_02_25_SelteLio_Webseite_auslesen.My.MySettings

' Tests für Teil 003: Start, Schließen, saveLocation, Korrekturwerte.txt, Datenkorrektur.
' Laufen unter Mono mit DISPLAY (Xvfb), MONO_IOMAP=all, LANG=de_DE.UTF-8 und HOME auf einem Wegwerfordner.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' A GUID names the folder, so each test instance writes to a separate directory.
    ''' </summary>
    Private ReadOnly ordner As String = Path.Combine(Path.GetTempPath(), "t003_" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' This holds the text of every dialog that Bestaetigen confirmed, in order. The tests check it
    ''' for no message, exactly one message, or skip messages.
    ''' </summary>
    Private ReadOnly meldungen As New List(Of String)
    ''' <summary>
    ''' Every form created by Starten is listed here, so Dispose can close any form a test left
    ''' open.
    ''' </summary>
    Private ReadOnly formulare As New List(Of Form1)

    ' Jeder Test beginnt mit den Standardwerten und einem leeren, vorhandenen Speicherort.
    Public Sub New()
        Directory.CreateDirectory(ordner)
        ' Alle Einstellungen auf ihren Standardwert (Reset() setzt unter Mono gespeicherte Werte nicht zurück).
        For Each p As Configuration.SettingsProperty In Einst.Default.Properties
            ' The default value is converted to the property's type before it is assigned, so
            ' every setting has the type it is read with.
            Einst.Default(p.Name) = Convert.ChangeType(p.DefaultValue, p.PropertyType)
        Next
        Einst.Default.Speicherort = ordner & "\"
        ' The settings are saved before any Form1 exists, so its load reads these values.
        Einst.Default.Save()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In formulare
            ' Forms the test already closed are disposed and are skipped.
            If Not f.IsDisposed Then f.Close()
        Next
        ' The recursive delete also removes every file the forms wrote into the folder.
        Directory.Delete(ordner, True)
    End Sub

    ' Wie der Programmstart: Form1 anlegen und zeigen, damit Form1_Load läuft.
    Private Function Starten() As Form1
        Dim f As New Form1
        formulare.Add(f)
        ' Show runs inside Bestaetigen because the load may open a message box. The timer confirms
        ' the box so that Show can return.
        Bestaetigen(Sub() f.Show())
        Return f
    End Function

    ' Führt die Aktion aus; jede Meldung (MsgBox/MessageBox) wird gemerkt und mit ihrem OK-Knopf (AcceptButton, wie Enter) bestätigt.
    Private Sub Bestaetigen(ByVal aktion As Action)
        ' A Windows Forms timer ticks on the UI thread while a modal dialog runs its own message
        ' loop. Its handler therefore reaches the dialog while aktion is still blocked inside it,
        ' checking every 200 ms.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each fo As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   ' Every open window other than a Form1 is handled as a message
                                   ' box.
                                   If TypeOf fo Is Form1 Then Continue For
                                   ' The text is read by reflection from the dialog's non-public
                                   ' instance field msgbox_text, so each such window is expected
                                   ' to carry that field.
                                   meldungen.Add(fo.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(fo))
                                   fo.AcceptButton.PerformClick()
                               Next
                           End Sub
        t.Start()
        Try
            aktion()
            ' Once aktion returns, pending messages are processed one more time before the timer
            ' is disposed.
            Application.DoEvents()
        Finally
            ' After this, no dialog is confirmed automatically, so later steps that raise one must
            ' go through Bestaetigen again.
            t.Dispose()
        End Try
    End Sub

    Private Shared Sub Datenkorrektur(ByVal f As Form1)
        ' Datenkorrektur is not public on Form1, so it is invoked by reflection with no arguments.
        GetType(Form1).GetMethod("Datenkorrektur", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
    End Sub

    Private Shared Function KW(ByVal t As Integer, ByVal m As Integer, ByVal j As Integer, ByVal a As String, ByVal w As Double) As Form1.Korrekturwerte
        Return New Form1.Korrekturwerte With {.t = t, .m = m, .j = j, .a = a, .w = w}
    End Function

    <Fact>
    Public Sub Start_FuelltSteuerelementeUndAnlagen()
        Einst.Default.L2Name = "Dach"
        Einst.Default.L1PVLogNummer = "1596"
        Einst.Default.l1Anlagenleistung = "5,5"
        Einst.Default.L1Jahressollertrag = "4800"
        Einst.Default.Save()
        ' The file holds one line for day 1 of the current month with a comma decimal, 12,5. After
        ' the form starts, this value is expected in PV1.Tagesertrag(1).
        File.WriteAllText(Path.Combine(ordner, "Korrekturwerte.txt"), "1." & Today.Month & "." & Today.Year & " PV1 12,5" & vbCrLf)

        Dim f = Starten()

        Assert.Equal({"PV1", "Dach", "PV3", "1", "3"}, {f.TB_L1Name.Text, f.TB_L2Name.Text, f.TB_L3Name.Text, f.TB_L1Kurzbezeichnung.Text, f.TB_L3Kurzbezeichnung.Text})
        Assert.Equal({"", "Dach", ""}, {f.Label3.Text, f.Label5.Text, f.Label4.Text})
        Assert.Equal(1596, f.PV1.PVLogNummer)
        ' Only plant 1's power is set, yet 5.5 is expected for all three plants.
        Assert.Equal({5.5, 5.5, 5.5, 4800}, {f.PV1.Anlagenleistung, f.PV2.Anlagenleistung, f.PV3.Anlagenleistung, f.PV1.Jahressollertrag})
        Assert.Equal("FreeSol EV 2.38", f.Text)
        Assert.Equal({Today.AddDays(-2), Today.AddDays(-1), Today}, {f.DateTimePicker1.Value, f.DateTimePicker2.Value, f.DateTimePicker3.Value})
        Assert.Equal(2, f.TabControl1.SelectedIndex)
        ' Korrekturwerte.txt gelesen und über Grafikaktualisierung angewandt
        Assert.Equal(12.5, f.PV1.Tagesertrag(1))
        Assert.Empty(meldungen)
    End Sub

    <Fact>
    Public Sub Start_OhneVerzeichnis_MeldetUndSchliesst()
        Einst.Default.Speicherort = Path.Combine(ordner, "fehlt") & "\"
        Einst.Default.Save()
        Dim f As New Form1

        ' Mono zeigt das im Load geschlossene Formular danach noch an und meldet ObjectDisposedException.
        Bestaetigen(Sub()
                        Try
                            f.Show()
                        Catch ex As ObjectDisposedException
                        End Try
                    End Sub)

        Assert.StartsWith("Es existiert kein Verzeichnis " & ordner, meldungen.Single())
        Assert.True(f.IsDisposed)
        ' Reload rereads the saved settings. The missing path is still stored, so the failed start
        ' did not overwrite Speicherort.
        Einst.Default.Reload()
        Assert.Equal(Path.Combine(ordner, "fehlt") & "\", Einst.Default.Speicherort)
    End Sub

    <Fact>
    Public Sub Schliessen_SpeichertUndNaechsterStartZeigtWerte()
        Dim f = Starten()
        f.TB_L3Name.Text = "Garage"
        f.CB_L2_Quelle.SelectedIndex = 1
        f.CheckedListBox1.SetItemChecked(3, True)
        f.LoggerBugFix.Checked = True
        f.TextBox13.Text = "http://portal"
        ' Closing the first form stores its fields. The second Starten must read them back.
        f.Close()

        Dim g = Starten()

        Assert.Equal({"Garage", "Garage", "http://portal"}, {g.TB_L3Name.Text, g.Label4.Text, g.TextBox13.Text})
        Assert.Equal(1, g.CB_L2_Quelle.SelectedIndex)
        Assert.True(g.CheckedListBox1.GetItemChecked(3))
        Assert.True(g.LoggerBugFix.Checked)
    End Sub

    <Fact>
    Public Sub SaveLocationVerlassen_HaengtBackslashAn()
        Dim f = Starten()
        f.saveLocation.Text = ordner
        ' Focusing saveLocation and then another control raises its Leave event. DoEvents lets the
        ' focus messages run before the check.
        f.saveLocation.Focus()
        f.TB_L1Name.Focus()
        Application.DoEvents()

        Assert.Equal(ordner & "\", f.saveLocation.Text)
    End Sub

    <Fact>
    Public Sub Korrekturwerte_WerdenGelesen_FehlerhafteZeileGemeldetUndUebersprungen()
        ' The file has four lines: a line starting with an apostrophe, a valid PV1 line, a PV2
        ' value with quotes, and a PV3 line with day 0. Only the PV1 and PV3 lines become entries,
        ' at indexes 1 and 2.
        File.WriteAllText(Path.Combine(ordner, "Korrekturwerte.txt"),
                          "' t.m.j Anlage Wert" & vbCrLf & "15.3.2011 PV1 12,5" & vbCrLf & "3.3.2011 PV2 ""7""5" & vbCrLf & "0.4.2011 PV3 300" & vbCrLf)

        Dim f = Starten()

        Assert.Equal(2, f.kwAZ)
        Assert.Equal(KW(15, 3, 2011, "PV1", 12.5), f.kw(1))
        Assert.Equal(KW(0, 4, 2011, "PV3", 300), f.kw(2))
        Assert.NotEmpty(meldungen)
        Assert.All(meldungen, Sub(m) Assert.EndsWith("is not valid and will be skipped.", m))
    End Sub

    <Fact>
    Public Sub Datenkorrektur_NegativeMinutenwerte()
        Dim f = Starten()
        f.TB_L1Anlagenleistung.Text = "5,5"
        ' Arrays are reference types, so these locals are the form's own arrays. Writes here reach
        ' Datenkorrektur, and results are read back through them.
        Dim p1 = f.PV1.Minutenertrag, p2 = f.PV2.Minutenertrag, p3 = f.PV3.Minutenertrag
        ' PV1: vom Vorgänger, sonst vom Nachfolger, sonst bleibt der Wert; Slot 288 nur vom Vorgänger
        p1(9) = 50 : p1(10) = -20
        ' The predecessor's 5 cannot absorb -20, so the successor takes it: 30 - 20 = 10, and slot
        ' 20 becomes 0.
        p1(19) = 5 : p1(20) = -20 : p1(21) = 30
        ' Both neighbours are 0, so -20 stays in slot 30.
        p1(30) = -20
        p1(287) = 50 : p1(288) = -20
        ' PV2 und PV3: der Rest wird auf beide Slots verteilt, sonst wird der Slot in PV2 und PV3 gelöscht
        p2(9) = 50 : p2(10) = -20
        p2(20) = -20 : p2(21) = 30
        ' No neighbour can absorb the -20, so slot 30 is cleared in PV2 and also in PV3, where 7
        ' becomes 0.
        p2(30) = -20 : p3(30) = 7
        p2(288) = -10 : p3(288) = 3
        ' PV3 is handled the same way. 39/40 becomes 15/15, 50/51 becomes 5/5, and slot 60 is
        ' cleared in both plants, including PV2's 9.
        p3(39) = 50 : p3(40) = -20
        p3(50) = -20 : p3(51) = 30
        p3(60) = -20 : p2(60) = 9

        Datenkorrektur(f)

        Assert.Equal({30.0, 0, 5, 0, 10, -20, 30, 0}, {p1(9), p1(10), p1(19), p1(20), p1(21), p1(30), p1(287), p1(288)})
        Assert.Equal({15.0, 15, 5, 5, 0, 0, 0, 0}, {p2(9), p2(10), p2(20), p2(21), p2(30), p3(30), p2(288), p3(288)})
        Assert.Equal({15.0, 15, 5, 5, 0, 0}, {p3(39), p3(40), p3(50), p3(51), p3(60), p2(60)})
    End Sub

    <Fact>
    Public Sub Datenkorrektur_LoggerBugFixUndLeistungsgrenze()
        Dim f = Starten()
        f.TB_L1Anlagenleistung.Text = "5,5" ' Grenze 5,5 kW * 1000 * 2 = 11000 W
        Dim p2 = f.PV2.Minutenertrag, p3 = f.PV3.Minutenertrag
        ' With LoggerBugFix on, a PV2 value above 2000 clears that slot in PV2 and PV3. Exactly
        ' 2000 is kept.
        p2(70) = 2001 : p3(70) = 4
        p2(71) = 2000 : p3(71) = 4
        p2(288) = 2500 : p3(288) = 4
        ' A PV3 value above the 11000 W limit clears the slot in both plants. Exactly 11000 is
        ' kept.
        p3(80) = 11001 : p2(80) = 6
        p3(81) = 11000 : p2(81) = 6

        Datenkorrektur(f)
        Assert.Equal({2001.0, 4, 2500, 4}, {p2(70), p3(70), p2(288), p3(288)}) ' ohne LoggerBugFix
        f.LoggerBugFix.Checked = True
        Datenkorrektur(f)

        Assert.Equal({0.0, 0, 2000, 4, 0, 0}, {p2(70), p3(70), p2(71), p3(71), p2(288), p3(288)})
        Assert.Equal({0.0, 0, 11000, 6}, {p3(80), p2(80), p3(81), p2(81)})
    End Sub

    <Fact>
    Public Sub Datenkorrektur_TageseintragDannMonatseintrag()
        Dim f = Starten()
        f.yearBox.Text = "2011" : f.monthBox.Text = "3"
        For d = 1 To 31
            f.PV1.Tagesertrag(d) = 1 : f.PV2.Tagesertrag(d) = 1
        Next
        f.PV1.Monatsertrag(3) = 999
        ' Index 0 is left empty because entries start at 1, and kwAZ = 6 covers indexes 1 to 6.
        ' The 2010 entry at index 6 changes nothing for 2011.
        f.kw = {Nothing, KW(15, 3, 2011, "PV1", 12.5), KW(2, 3, 2011, "PV2", 4), KW(0, 3, 2011, "PV2", 300.5),
                KW(5, 4, 2011, "PV3", 9), KW(0, 4, 2011, "PV3", 77), KW(0, 3, 2010, "PV1", 5)}
        f.kwAZ = 6

        Datenkorrektur(f)

        Assert.Equal({12.5, 42.5}, {f.PV1.Tagesertrag(15), f.PV1.Monatsertrag(3)}) ' Monat neu aus den Tagen: 30 + 12,5
        Assert.Equal({4.0, 300.5}, {f.PV2.Tagesertrag(2), f.PV2.Monatsertrag(3)}) ' Monatseintrag nach dem Tageseintrag
        Assert.Equal({0.0, 77}, {f.PV3.Tagesertrag(5), f.PV3.Monatsertrag(4)}) ' Tag nur im gezeigten Monat, Monat im ganzen Jahr
    End Sub
End Class
