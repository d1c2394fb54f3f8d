' Loads the form's settings and cleans up or overrides the yield data of three systems held in
' PV1, PV2 and PV3. On load it sizes their yield arrays and copies My.Settings into the controls.
' It then checks the storage folder and reads the correction file into kw. On close the controls
' are written back to My.Settings under the same keys. Datenkorrektur works on per-slot yields
' that are already loaded: it folds negative entries into a neighbour, zeroes values that are too
' large, and then applies the kw entries for the selected year and month to the day and month
' totals.
Imports System.IO
Imports System.Math
Imports Microsoft.VisualBasic.FileIO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Datenkorrektur reads days 1 to 31, months by their number and slots 0 to 288, so these
        ' upper bounds must not shrink.
        ReDim PV1.Tagesertrag(32)
        ReDim PV2.Tagesertrag(32)
        ReDim PV3.Tagesertrag(32)
        ReDim PV1.Monatsertrag(13)
        ReDim PV2.Monatsertrag(13)
        ReDim PV3.Monatsertrag(13)
        ReDim PV1.MonatsertragVorjahr(13)
        ReDim PV2.MonatsertragVorjahr(13)
        ReDim PV3.MonatsertragVorjahr(13)
        ReDim PV1.Minutenertrag(288)
        ReDim PV2.Minutenertrag(288)
        ReDim PV3.Minutenertrag(288)

        Anlage = 1
        RadioButton4.Checked = True

        ' Reload drops any unsaved in-memory changes, so the controls get the values that the last
        ' Save in FormClosing stored.
        My.Settings.Reload()

        saveLocation.Text = My.Settings.Speicherort
        ' Called directly because setting Text does not raise Leave; the folder check and the
        ' correction-file path below need the trailing backslash.
        saveLocation_Leave(saveLocation, EventArgs.Empty)
        ' These two boxes are set again further down from L2PVLogNummer and L3PVLogNummer, so
        ' those later values are what PV2 and PV3 receive.
        TB_L2PVLogNummer.Text = My.Settings.LogStandHome
        TB_L3PVLogNummer.Text = My.Settings.LogStandBezug
        CheckBox2.Checked = My.Settings.MinAktNurBeiVollstDaten
        LoggerBugFix.Checked = My.Settings.LoggerBugFix

        CB_L1_Quelle.SelectedIndex = My.Settings.L1Quelle
        CB_L2_Quelle.SelectedIndex = My.Settings.L2Quelle
        CB_L3_Quelle.SelectedIndex = My.Settings.L3Quelle
        TB_L1Kurzbezeichnung.Text = My.Settings.L1Kurzbezeichnung
        TB_L2Kurzbezeichnung.Text = My.Settings.L2Kurzbezeichnung
        TB_L3Kurzbezeichnung.Text = My.Settings.L3Kurzbezeichnung
        ' Empty stored short names and names fall back to fixed defaults; FormClosing saves the
        ' textbox text, so the defaults become stored values at the next close.
        If TB_L1Kurzbezeichnung.Text = "" Then TB_L1Kurzbezeichnung.Text = "1"
        If TB_L2Kurzbezeichnung.Text = "" Then TB_L2Kurzbezeichnung.Text = "2"
        If TB_L3Kurzbezeichnung.Text = "" Then TB_L3Kurzbezeichnung.Text = "3"

        TB_L1Name.Text = My.Settings.L1Name
        TB_L2Name.Text = My.Settings.L2Name
        TB_L3Name.Text = My.Settings.L3Name
        If TB_L1Name.Text = "" Then TB_L1Name.Text = "PV1"
        If TB_L2Name.Text = "" Then TB_L2Name.Text = "PV2"
        If TB_L3Name.Text = "" Then TB_L3Name.Text = "PV3"

        ' The labels take the stored settings directly rather than the textboxes, so a label stays
        ' empty where the setting is empty, even though its textbox got a default.
        Label3.Text = My.Settings.L1Name
        Label5.Text = My.Settings.L2Name
        Label4.Text = My.Settings.L3Name

        TB_L1PVLogNummer.Text = My.Settings.L1PVLogNummer
        TB_L2PVLogNummer.Text = My.Settings.L2PVLogNummer
        TB_L3PVLogNummer.Text = My.Settings.L3PVLogNummer

        ' Val reads a leading number and stops at the first other character, so empty or
        ' non-numeric text gives 0.
        PV1.PVLogNummer = Val(TB_L1PVLogNummer.Text)
        PV2.PVLogNummer = Val(TB_L2PVLogNummer.Text)
        PV3.PVLogNummer = Val(TB_L3PVLogNummer.Text)

        TB_L1FreeSolURL.Text = My.Settings.L1FreeSolURL
        TB_L2FreeSolURL.Text = My.Settings.L2FreeSolURL
        TB_L3FreeSolURL.Text = My.Settings.L3FreeSolURL

        CB_L1LoggerAktiv.Checked = My.Settings.L1LoggerAktiv
        CB_L2LoggerAktiv.Checked = My.Settings.L2LoggerAktiv
        CB_L3LoggerAktiv.Checked = My.Settings.L3LoggerAktiv

        CB_L1PVLogEinlesen.Checked = My.Settings.L1PVLogEinlesen
        CB_L1FreeSolEinlesen.Checked = My.Settings.L1FreeSolEinlesen
        CB_L2FreeSolEinlesen.Checked = My.Settings.L2FreeSolEinlesen
        CB_L3FreeSolEinlesen.Checked = My.Settings.L3FreeSolEinlesen

        TB_L1Anlagenleistung.Text = My.Settings.l1Anlagenleistung
        ' Val only accepts a dot as the decimal separator, so "5,4" becomes 5.4 rather than 5. All
        ' three systems get the rated power of the first one.
        PV1.Anlagenleistung = Val(TB_L1Anlagenleistung.Text.Replace(",", "."))
        PV2.Anlagenleistung = Val(TB_L1Anlagenleistung.Text.Replace(",", "."))
        PV3.Anlagenleistung = Val(TB_L1Anlagenleistung.Text.Replace(",", "."))


        TB_L1Jahressollertrag.Text = My.Settings.L1Jahressollertrag
        PV1.Jahressollertrag = Val(TB_L1Jahressollertrag.Text)


        TextBox1.Text = My.Settings.FilePrefix

        ' Items 0 to 5 must exist in CheckedListBox1, or SetItemChecked throws; FormClosing reads
        ' the same indexes back.
        CheckedListBox1.SetItemChecked(0, My.Settings.CBSolar)
        CheckedListBox1.SetItemChecked(1, My.Settings.CBBezug)
        CheckedListBox1.SetItemChecked(2, My.Settings.CBEinspeisung)
        CheckedListBox1.SetItemChecked(3, My.Settings.CBVerbrauch)
        CheckedListBox1.SetItemChecked(4, My.Settings.CBSolarverbrauch)
        CheckedListBox1.SetItemChecked(5, My.Settings.CBBasisverbrauch)

        ' saveLocation already ends in a backslash here, and Directory.Exists accepts a path in
        ' that form.
        If System.IO.Directory.Exists(saveLocation.Text) = False Then
            MessageBox.Show("Es existiert kein Verzeichnis " & saveLocation.Text & ", bitte anlegen.")
            ' Close runs FormClosing at once, which keeps the configured folder as Speicherort;
            ' the temp path is set afterwards.
            Close()
            saveLocation.Text = "c:\temp\"
        End If

        Text = "FreeSol EV 2.38"
        WindowState = FormWindowState.Maximized
        ' AddDays(0) leaves the date unchanged. The month and year boxes set the filter
        ' Datenkorrektur uses on kw entries.
        monthBox.Text = Today.AddDays(0).Month.ToString
        yearBox.Text = Today.AddDays(0).Year.ToString
        ' Must run after saveLocation is final, because the file path is built from its text; it
        ' fills kw and kwAZ for Datenkorrektur.
        DatenkorrekturwerteEinlesen()
        arguments = Environment.GetCommandLineArgs()
        dayBox.Text = Today.Day.ToString
        ' The pickers are set to the day before yesterday, yesterday and today before
        ' Grafikaktualisierung is called.
        DateTimePicker1.Value = Today.Date.AddDays(-2)
        DateTimePicker2.Value = Today.Date.AddDays(-1)
        DateTimePicker3.Value = Today.Date
        Grafikaktualisierung()
        TabControl1.SelectTab(2)
        statusBox.Text = ""
        TextBox13.Text = My.Settings.PortalURL
        CheckBox8.Checked = My.Settings.PortalAktiv


    End Sub

    'Verhalten beim Programmende
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Diverse Einstellungen abspeichern


        My.Settings.Speicherort = saveLocation.Text
        ' Each key here mirrors a step in Form1_Load, so a control added to one method needs the
        ' same key in the other; nothing persists until Save at the end.
        My.Settings.MinAktNurBeiVollstDaten = CheckBox2.Checked
        My.Settings.LoggerBugFix = LoggerBugFix.Checked
        My.Settings.L1Quelle = CB_L1_Quelle.SelectedIndex
        My.Settings.L2Quelle = CB_L2_Quelle.SelectedIndex
        My.Settings.L3Quelle = CB_L3_Quelle.SelectedIndex

        My.Settings.L1Kurzbezeichnung = TB_L1Kurzbezeichnung.Text
        My.Settings.L2Kurzbezeichnung = TB_L2Kurzbezeichnung.Text
        My.Settings.L3Kurzbezeichnung = TB_L3Kurzbezeichnung.Text
        My.Settings.L1Name = TB_L1Name.Text
        My.Settings.L2Name = TB_L2Name.Text
        My.Settings.L3Name = TB_L3Name.Text

        My.Settings.L1PVLogNummer = TB_L1PVLogNummer.Text
        My.Settings.L2PVLogNummer = TB_L2PVLogNummer.Text
        My.Settings.L3PVLogNummer = TB_L3PVLogNummer.Text

        My.Settings.L1FreeSolURL = TB_L1FreeSolURL.Text
        My.Settings.L2FreeSolURL = TB_L2FreeSolURL.Text
        My.Settings.L3FreeSolURL = TB_L3FreeSolURL.Text

        My.Settings.L1LoggerAktiv = CB_L1LoggerAktiv.Checked
        My.Settings.L2LoggerAktiv = CB_L2LoggerAktiv.Checked
        My.Settings.L3LoggerAktiv = CB_L3LoggerAktiv.Checked

        My.Settings.L1PVLogEinlesen = CB_L1PVLogEinlesen.Checked
        My.Settings.L1FreeSolEinlesen = CB_L1FreeSolEinlesen.Checked
        My.Settings.L2FreeSolEinlesen = CB_L2FreeSolEinlesen.Checked
        My.Settings.L3FreeSolEinlesen = CB_L3FreeSolEinlesen.Checked

        My.Settings.l1Anlagenleistung = TB_L1Anlagenleistung.Text
        My.Settings.L1Jahressollertrag = TB_L1Jahressollertrag.Text

        My.Settings.FilePrefix = TextBox1.Text


        My.Settings.CBSolar = CheckedListBox1.GetItemChecked(0)
        My.Settings.CBBezug = CheckedListBox1.GetItemChecked(1)
        My.Settings.CBEinspeisung = CheckedListBox1.GetItemChecked(2)
        My.Settings.CBVerbrauch = CheckedListBox1.GetItemChecked(3)
        My.Settings.CBSolarverbrauch = CheckedListBox1.GetItemChecked(4)
        My.Settings.CBBasisverbrauch = CheckedListBox1.GetItemChecked(5)

        My.Settings.PortalURL = TextBox13.Text
        My.Settings.PortalAktiv = CheckBox8.Checked

        ' Without Save, the values assigned above would last only for this run and Reload at the
        ' next start would not see them.
        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' Appends a trailing backslash so that file names can be joined straight onto the folder text,
    ''' as DatenkorrekturwerteEinlesen does; empty text becomes a lone backslash.
    ''' </summary>
    Private Sub saveLocation_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles saveLocation.Leave
        If saveLocation.Text.EndsWith("\") = False Then saveLocation.AppendText("\")
    End Sub

    'Korrektur der Daten, insbes. bei Stromausfällen
    Private Sub Datenkorrektur()
        ' j, k and l are separate counters for the three month re-sums; i walks the slots first
        ' and the kw entries afterwards.
        Dim i, j, k, l As Integer
        ' PV1: a negative slot is added into the previous slot if that slot can absorb it,
        ' otherwise into the next one, and the slot itself becomes 0; e.g. 30 then -10 gives 20
        ' then 0. If neither neighbour is large enough, the value stays negative. Slot 0 is never
        ' tested, and the loop stops at 287 so that i+1 stays inside the array.
        For i = 1 To 287
            If PV1.Minutenertrag(i) < 0 Then
                If PV1.Minutenertrag(i - 1) >= -PV1.Minutenertrag(i) Then
                    PV1.Minutenertrag(i - 1) = PV1.Minutenertrag(i - 1) + PV1.Minutenertrag(i)
                    'zumindest ansatzweise korrekt Einträge aufzuteilen, würde es erfordern, die Datensätze nach 20:00 mit einzubeziehen.
                    PV1.Minutenertrag(i) = 0
                ElseIf PV1.Minutenertrag(i + 1) >= -PV1.Minutenertrag(i) Then
                    PV1.Minutenertrag(i + 1) = PV1.Minutenertrag(i + 1) + PV1.Minutenertrag(i)
                    PV1.Minutenertrag(i) = 0
                End If
            End If

        Next
        ' The last slot has no next neighbour, so only the previous one is tried.
        i = 288
        If PV1.Minutenertrag(i) < 0 Then
            If PV1.Minutenertrag(i - 1) >= -PV1.Minutenertrag(i) Then
                PV1.Minutenertrag(i - 1) = PV1.Minutenertrag(i - 1) + PV1.Minutenertrag(i)
                PV1.Minutenertrag(i) = 0
            End If

        End If

        ' PV2: the sum with the neighbour is split evenly over both slots; e.g. 30 then -10 gives
        ' 10 and 10. If neither neighbour can absorb it, the slot is zeroed in PV2 and PV3
        ' together.
        For i = 1 To 287
            If PV2.Minutenertrag(i) < 0 Then
                If PV2.Minutenertrag(i - 1) >= -PV2.Minutenertrag(i) Then
                    PV2.Minutenertrag(i - 1) = PV2.Minutenertrag(i - 1) + PV2.Minutenertrag(i)
                    PV2.Minutenertrag(i - 1) = PV2.Minutenertrag(i - 1) / 2
                    PV2.Minutenertrag(i) = PV2.Minutenertrag(i - 1)
                ElseIf PV2.Minutenertrag(i + 1) >= -PV2.Minutenertrag(i) Then
                    PV2.Minutenertrag(i + 1) = PV2.Minutenertrag(i + 1) + PV2.Minutenertrag(i)
                    PV2.Minutenertrag(i + 1) = PV2.Minutenertrag(i + 1) / 2
                    PV2.Minutenertrag(i) = PV2.Minutenertrag(i + 1)
                Else
                    PV2.Minutenertrag(i) = 0
                    PV3.Minutenertrag(i) = 0
                End If
            End If
            ' Runs after the negative fix, so it tests the corrected value; any PV2 slot above
            ' 2000 is cleared in both series.
            If LoggerBugFix.Checked = True Then
                If PV2.Minutenertrag(i) > 2000 Then
                    PV2.Minutenertrag(i) = 0
                    PV3.Minutenertrag(i) = 0
                End If
            End If
        Next
        ' Same handling for the last slot, again with only the previous neighbour.
        i = 288
        If PV2.Minutenertrag(i) < 0 Then
            If PV2.Minutenertrag(i - 1) >= -PV2.Minutenertrag(i) Then
                PV2.Minutenertrag(i - 1) = PV2.Minutenertrag(i - 1) + PV2.Minutenertrag(i)
                PV2.Minutenertrag(i - 1) = PV2.Minutenertrag(i - 1) / 2
                PV2.Minutenertrag(i) = PV2.Minutenertrag(i - 1)
            Else
                PV2.Minutenertrag(i) = 0
                PV3.Minutenertrag(i) = 0
            End If
        End If

        If LoggerBugFix.Checked = True Then
            If PV2.Minutenertrag(i) > 2000 Then
                PV2.Minutenertrag(i) = 0
                PV3.Minutenertrag(i) = 0
            End If
        End If

        ' PV3 runs after the PV2 pass, so the zeros it writes into PV2 are final and are not
        ' spread again.
        For i = 1 To 287
            If PV3.Minutenertrag(i) < 0 Then
                If PV3.Minutenertrag(i - 1) >= -PV3.Minutenertrag(i) Then
                    PV3.Minutenertrag(i - 1) = PV3.Minutenertrag(i - 1) + PV3.Minutenertrag(i)
                    PV3.Minutenertrag(i - 1) = PV3.Minutenertrag(i - 1) / 2
                    PV3.Minutenertrag(i) = PV3.Minutenertrag(i - 1)
                ElseIf PV3.Minutenertrag(i + 1) >= -PV3.Minutenertrag(i) Then
                    PV3.Minutenertrag(i + 1) = PV3.Minutenertrag(i + 1) + PV3.Minutenertrag(i)
                    PV3.Minutenertrag(i + 1) = PV3.Minutenertrag(i + 1) / 2
                    PV3.Minutenertrag(i) = PV3.Minutenertrag(i + 1)
                Else
                    PV2.Minutenertrag(i) = 0
                    PV3.Minutenertrag(i) = 0
                End If
            End If

            ' The bound is twice the rated power times 1000: "5,4" gives 10800, and any larger PV3
            ' slot clears that slot in PV2 and PV3. Empty power text gives a bound of 0, so every
            ' positive slot is cleared.
            If PV3.Minutenertrag(i) > Val(TB_L1Anlagenleistung.Text.Replace(",", ".")) * 1000 * 2 Then
                PV2.Minutenertrag(i) = 0
                PV3.Minutenertrag(i) = 0
            End If
        Next
        i = 288
        If PV3.Minutenertrag(i) < 0 Then
            If PV3.Minutenertrag(i - 1) >= -PV3.Minutenertrag(i) Then
                PV3.Minutenertrag(i - 1) = PV3.Minutenertrag(i - 1) + PV3.Minutenertrag(i)
                PV3.Minutenertrag(i - 1) = PV3.Minutenertrag(i - 1) / 2
                PV3.Minutenertrag(i) = PV3.Minutenertrag(i - 1)
            Else
                PV2.Minutenertrag(i) = 0
                PV3.Minutenertrag(i) = 0
            End If
        End If
        If PV3.Minutenertrag(i) > Val(TB_L1Anlagenleistung.Text.Replace(",", ".")) * 1000 * 2 Then
            PV2.Minutenertrag(i) = 0
            PV3.Minutenertrag(i) = 0
        End If
        ' Day entries for the year and month in the boxes replace that day's yield, and the month
        ' total is then rebuilt from days 1 to 31. For example, "2.3.2011 PV2 4,0" sets
        ' PV2.Tagesertrag(2) to 4 and Monatsertrag(3) to the new sum. Entries with any other
        ' system name are ignored.
        For i = 1 To kwAZ
            If Val(yearBox.Text) = kw(i).j And Val(monthBox.Text) = kw(i).m And kw(i).t > 0 Then
                Select Case kw(i).a
                    Case "PV1"
                        PV1.Tagesertrag(kw(i).t) = kw(i).w
                        PV1.Monatsertrag(kw(i).m) = 0
                        For j = 1 To 31
                            PV1.Monatsertrag(kw(i).m) = PV1.Monatsertrag(kw(i).m) + PV1.Tagesertrag(j)
                        Next
                    Case "PV2"
                        PV2.Tagesertrag(kw(i).t) = kw(i).w
                        PV2.Monatsertrag(kw(i).m) = 0
                        For k = 1 To 31
                            PV2.Monatsertrag(kw(i).m) = PV2.Monatsertrag(kw(i).m) + PV2.Tagesertrag(k)
                        Next
                    Case "PV3"
                        PV3.Tagesertrag(kw(i).t) = kw(i).w
                        PV3.Monatsertrag(kw(i).m) = 0

                        For l = 1 To 31
                            PV3.Monatsertrag(kw(i).m) = PV3.Monatsertrag(kw(i).m) + PV3.Tagesertrag(l)
                        Next
                End Select
            End If

        Next
        ' Month entries (t = 0) for the selected year set Monatsertrag for any month, not only the
        ' one in monthBox. Because this loop runs after the day loop, they win over a total
        ' rebuilt from days of the same month.
        For i = 1 To kwAZ
            If Val(yearBox.Text) = kw(i).j Then
                If kw(i).t = 0 Then
                    Select Case kw(i).a
                        Case "PV1"
                            PV1.Monatsertrag(kw(i).m) = kw(i).w
                        Case "PV2"
                            PV2.Monatsertrag(kw(i).m) = kw(i).w
                        Case "PV3"
                            PV3.Monatsertrag(kw(i).m) = kw(i).w
                    End Select
                End If
            End If
        Next i
    End Sub

    'Einlesen der Werte in die Array Korrekturwerte
    Private Sub DatenkorrekturwerteEinlesen()
        ' The file is read in two passes with the same parser setup. The first pass counts the
        ' lines that are not comments to size kw, and the second fills kw(1..kwAZ). Both passes
        ' must use the same delimiters and comment test, or i would run past the array. If the
        ' file is missing, kw and kwAZ keep their previous values.
        Dim saveLocationKW As String = saveLocation.Text & "Korrekturwerte.txt"
        Dim currentRow As String()
        Dim i As Integer
        If File.Exists(saveLocationKW) = True Then
            Using MyReader As New FileIO.TextFieldParser(saveLocationKW)
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                ' Dot and space both split fields. For example, "15.3.2011 PV1 12,5" gives t=15,
                ' m=3, j=2011, a=PV1 and w=12.5. A value written with a dot is split into two
                ' fields, which are joined again below.
                MyReader.SetDelimiters(".", " ")


                'Array Korrekturwerte ermitteln
                kwAZ = 0
                While Not MyReader.EndOfData
                    Try
                        currentRow = MyReader.ReadFields()

                        ' A first field that starts with an apostrophe marks a comment line, and
                        ' such lines are skipped in both passes.
                        If currentRow(0).Substring(0, 1) <> "'" Then
                            kwAZ = kwAZ + 1
                        End If
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        ' A malformed line is reported, and it is neither counted nor stored.
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try
                End While
                ' ReDim gives indexes 0..kwAZ; index 0 stays empty because filling starts at 1,
                ' which matches Datenkorrektur's loops from 1.
                ReDim kw(kwAZ)
            End Using

            'Array Korrekturwerte füllen
            Using MyReader As New FileIO.TextFieldParser(saveLocationKW)
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(".", " ")

                i = 1
                While Not MyReader.EndOfData
                    Try
                        currentRow = MyReader.ReadFields


                        If currentRow(0).Substring(0, 1) <> "'" Then

                            ' The text fields are assigned straight to the entry's fields and
                            ' converted implicitly on assignment.
                            kw(i).t = currentRow(0)
                            kw(i).m = currentRow(1)
                            kw(i).j = currentRow(2)
                            kw(i).a = currentRow(3)
                            ' Field 4 uses a decimal comma in the file, or a dot that split it
                            ' in two. It is converted here because Val only reads a dot.
                            kw(i).w = Val(String.Join(".", currentRow, 4, currentRow.Length - 4).Replace(",", "."))
                            ' i only advances for stored lines, so after the loop it equals kwAZ +
                            ' 1.
                            i = i + 1
                        End If
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try
                End While
            End Using
        End If
    End Sub

End Class
