Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs one step of a state machine on each completed page. WebStatus picks the run and Status
    ''' picks the step. Each branch works on the page just loaded, then starts the next navigation,
    ''' postback or click and sets Status, so the next DocumentCompleted event runs the next step.
    ''' The refresh button also calls it directly with both arguments Nothing, which the Optional
    ''' parameters allow. Neither argument is read here, so the state fields are the only input.
    ''' </summary>
    Private Sub Browser_DocumentCompleted(Optional ByVal sender As System.Object = Nothing, Optional ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs = Nothing) Handles Browser.DocumentCompleted

        ' The daily run: refreshButton_Click sets WebStatus to "Photon" and Status to the first
        ' step, then calls this method directly.
        If WebStatus = "Photon" Then
            ' This first step runs from the button click, not from a page load. It reads the day
            ' history with a blocking WebRequest on the UI thread and not through the browser.
            ' Nothing here catches a failed request, so an error leaves the handler.
            If Status = "Home: pv-log.com" Then
                ' Id 1596 files are built from this response. The later Navigate to the login page
                ' is what starts the event-driven chain.
                Dim req = Net.WebRequest.Create("http://www.pv-log.com/Anlage/51.php?File=days_hist.js")
                ' The reader is closed explicitly after the loop. An exception while reading would
                ' skip that Close.
                Dim sr As New StreamReader(req.GetResponse.GetResponseStream)
                Daten = ""
                Dim a1 As New List(Of String)
                While Not sr.EndOfStream
                    ' Removes the script prefix and every double quote, so only the delimited
                    ' field text is kept, one entry per response line.
                    a1.Add(sr.ReadLine().Replace("da[dx++]=""", "").Replace("""", ""))
                End While
                sr.Close()
                ' Reversing puts the rows into each month file in the opposite order to the
                ' response.
                a1.Reverse()
                For Each str As String In a1
                    ' Splitting on ';', '.' and '|' gives day, month, year and value at indexes 0
                    ' to 3, matching the header written below. A line with fewer than three pieces
                    ' throws on the index.
                    Dim dumy = str.Split({";"c, "."c, "|"c})
                    ' For example, the stripped line "05.08.2011|12345" splits into
                    ' {"05","08","2011","12345"}. The name becomes "1596_2011_8_0_t.txt", because
                    ' CInt drops the leading zero of the month.
                    Dim fileName = "1596_" + dumy(2).Trim + "_" + CStr(CInt(dumy(1))) + "_0_t.txt"
                    ' saveLocation.Text is joined without a separator, so it must end with one for
                    ' the file to land inside that folder.
                    Dim dest = saveLocation.Text + fileName

                    'create XML
                    Dim msg As New XElement("a")
                    ' The XCData node only carries the header text, and msg.Value returns it
                    ' unchanged: a title, a dashed rule and the column line "Tag; Monat; Jahr;
                    ' Einspeisung in kWh".
                    msg.Add(New XCData("Home" & vbLf & "Solaranlage" & vbLf & _
                                       "--------------------------------------------------------------------------------------------------------" & vbLf & _
                                       "Tag; Monat; Jahr; Einspeisung in kWh" & vbLf & " " & vbLf))
                    ' WriteAllText overwrites the file. This first pass therefore resets each
                    ' month file to just the header before any row is appended. If rows were
                    ' appended in this same loop, a later line of the same month would wipe the
                    ' rows already written.
                    IO.File.WriteAllText(dest, msg.Value)
                Next
                ' The second pass appends rows. It must run after every file has been reset, or
                ' the header write would erase rows.
                For Each str As String In a1
                    Dim dumy = str.Split({";"c, "."c, "|"c})
                    Dim fileName = "1596_" + dumy(2).Trim + "_" + CStr(CInt(dumy(1))) + "_0_t.txt"
                    ' Divides the value by 1000 and formats it with the current culture. For
                    ' example, "12345" becomes 12.345, shown as "12,345" under a German culture.
                    dumy(3) = (CInt(dumy(3)) / 1000).ToString
                    ' Joins every split piece with "; ", including any beyond index 3. For the
                    ' example line the row is "05; 08; 2011; 12.345" in the current number format.
                    IO.File.AppendAllText(saveLocation.Text + fileName, Join(dumy, "; ") & Environment.NewLine)
                Next
                ' Status is set after Navigate, so when the login page completes the method enters
                ' the login branch below.
                urlBox.Text = "https://photon-control.net/pages/index.aspx?lang=1"
                Navigate(urlBox.Text)
                Status = "Pellarex: Loginseite angefordert"
                statusBox.Text = Status

            ElseIf Status = "Pellarex: Loginseite angefordert" Then
                ' The first SetAttribute doubles as a probe for the login form. If the customer
                ' number field is missing, Item returns Nothing and the call throws. The handler
                ' then clicks logout, resets WebStatus to "Idle" and stops the run.
                Try
                    'PhotonDatenabruf
                    Browser.Document.All.Item("userLogin_txtKdNr").SetAttribute("value", "KUNDENNUMMER_1")
                Catch ex As Exception
                    Status = "Pellarex: Loginseite angefordert"
                    statusBox.Text = Status
                    Browser.Document.All.Item("userLogin_btnLogout").InvokeMember("click")
                    Me.UseWaitCursor = False
                    WebStatus = "Idle"
                    Exit Sub
                End Try

                ' Fills the access code field and clicks login. The click submits the form, and
                ' the resulting page load fires the next step.
                Browser.Document.All.Item("userLogin_txtZugangsCode").SetAttribute("value", "ZUGANGSCODE_1")
                Browser.Document.All.Item("userLogin_btnLogin").InvokeMember("click")

                Status = "Pellarex: Einlogversuch"
                ' The second assignment is the one that stays, so the page after login leads
                ' straight into the monthly chart step.
                Status = "Pellarex: Monatsgrafik"
                statusBox.Text = Status


            ElseIf Status = "Pellarex: Einlogversuch" Then
                'PhotonDatenabruf
                urlBox.Text = "https://photon-control.net/pages/showStat.aspx?lang=1&kdnr=KUNDENNUMMER_1"
                ' Opens the statistics page, which the year and month postbacks below work on.
                Navigate(urlBox.Text)

                Status = "Pellarex: Auswertungsseite"
                statusBox.Text = Status


            ElseIf Status = "Pellarex: Auswertungsseite" Then
                'Year
                Dim arg2(1) As Object
                arg2(0) = "ctrTimeline$mnuJahr"
                arg2(1) = yearBox.Text
                ' Calls the page's ASP.NET __doPostBack with an event target and argument to
                ' select the year from yearBox. The postback reloads the page, which advances the
                ' state.
                Browser.Document.InvokeScript("__doPostBack", arg2)

                Status = "Pellarex: Jahr gewählt"
                statusBox.Text = Status


            ElseIf Status = "Pellarex: Jahr gewählt" Then
                ' Same postback pattern as the year step, this time choosing the month from
                ' monthBox.
                Dim args(1) As Object
                args(0) = "ctrTimeline$mnuMonat"
                args(1) = monthBox.Text
                Browser.Document.InvokeScript("__doPostBack", args)

                Status = "Pellarex: Monatsgrafik"
                statusBox.Text = Status


            ElseIf Status = "Pellarex: Monatsgrafik" Then
                ' Asks the chart page to produce the daily values for the chosen month of id 1675.
                ' The box texts go into the query unchanged.
                urlBox.Text = "https://photon-control.net/pages/chartdata.aspx?id=1675&d=0&m=" + monthBox.Text + "&y=" + yearBox.Text + "&LoggerID=00001675&lang=1&group=t&chartTitle=Pellarex_Solaranlage_WagWag;_"
                Navigate(urlBox.Text)

                Status = "Pellarex: Wertetabelle stop"
                statusBox.Text = Status


            ElseIf Status = "Pellarex: Wertetabelle stop" Then
                ' Polling: while the page still shows its placeholder text, Status stays the same
                ' and the check repeats on the next completed document. If neither text is
                ' present, nothing changes either.
                If Browser.DocumentText.Contains("Chart hier einbinden") Then
                    Status = "Pellarex: Wertetabelle stop"

                ElseIf Browser.DocumentText.Contains("WagWag") Then
                    ' The chart title marker means the data file exists. The intermediate status
                    ' is shown, then Status moves on to the download step.
                    Status = "Pellarex: Wertetabelle"
                    statusBox.Text = Status
                    ' For example, year 2011 and month 8 give "1675_2011_8_0_t.txt". The monthBox
                    ' text is used as typed, so "08" would give a different name.
                    urlBox.Text = "https://photon-control.net/WebCharts/1675_" + yearBox.Text + "_" + monthBox.Text + "_0_t.txt"
                    Navigate(urlBox.Text)
                    Status = "Pellarex: Datenabruf"
                    statusBox.Text = Status
                End If


            ElseIf Status = "Pellarex: Datenabruf" Then
                ' Item(0) is the document's first element. Its OuterHtml is the browser's markup
                ' serialization of the loaded text file, so the saved file holds that markup and
                ' not the raw response.
                Daten = Browser.Document.All.Item(0).OuterHtml
                Dim sw As StreamWriter
                ' False means overwrite, so a repeated run replaces the file. The file name
                ' mirrors the server-side name.
                sw = My.Computer.FileSystem.OpenTextFileWriter(saveLocation.Text + "1675_" + yearBox.Text + "_" + monthBox.Text + "_0_t.txt", False)
                sw.Write(Daten)
                sw.Close()
                ' The downloaded text replaces the status message until the next step runs.
                statusBox.Text = Daten

                'Abmeldung vorbereiten
                urlBox.Text = "https://photon-control.net/pages/status.aspx?lang=1"
                ' Loads the status page. Its completion starts the yearly request, so the session
                ' stays logged in for it.
                Navigate(urlBox.Text)
                Status = "Pellarex: Monatsgrafik 2"
                statusBox.Text = Status


            ElseIf Status = "Pellarex: Monatsgrafik 2" Then
                ' m=0 with group=m requests one value per month for the whole year. The server
                ' file name this produces is "_0_0_m.txt".
                urlBox.Text = "https://photon-control.net/pages/chartdata.aspx?id=1675&d=0&m=0&y=" + yearBox.Text + "&LoggerID=00001675&lang=1&group=m&chartTitle=Pellarex_WagWag;_"
                Navigate(urlBox.Text)

                Status = "Pellarex: Wertetabelle stop 2"
                statusBox.Text = Status


            ElseIf Status = "Pellarex: Wertetabelle stop 2" Then
                ' Same waiting rule as the monthly poll, keyed on the separate "stop 2" state.
                If Browser.DocumentText.Contains("Chart hier einbinden") Then
                    Status = "Pellarex: Wertetabelle stop 2"

                ElseIf Browser.DocumentText.Contains("WagWag") Then
                    Status = "Pellarex: Wertetabelle 2"
                    statusBox.Text = Status
                    ' The year file has no month in its name, for example "1675_2011_0_0_m.txt".
                    urlBox.Text = "https://photon-control.net/WebCharts/1675_" + yearBox.Text + "_0_0_m.txt"
                    Navigate(urlBox.Text)
                    Status = "Pellarex: Datenabruf 2"
                    statusBox.Text = Status
                End If


            ElseIf Status = "Pellarex: Datenabruf 2" Then
                ' Saves the yearly data in the same markup form as the monthly download.
                Daten = Browser.Document.All.Item(0).OuterHtml
                Dim sw As StreamWriter
                sw = My.Computer.FileSystem.OpenTextFileWriter(saveLocation.Text + "1675_" + yearBox.Text + "_0_0_m.txt", False)
                sw.Write(Daten)
                sw.Close()
                statusBox.Text = Daten

                'Abmeldung vorbereiten
                urlBox.Text = "https://photon-control.net/pages/status.aspx?lang=1"
                Navigate(urlBox.Text)

                'Einlesen vorbereiten
                Status = "Pellarex: Abmelden vorbereiten"

                ' The last assignment is the one that stays, so the next completed page goes
                ' directly into the id 1665 monthly chart in the same session, without logging out
                ' or in.
                Status = "Verein Nord: Monatsgrafik"
                statusBox.Text = Status


            ElseIf Status = "Pellarex: Abmelden vorbereiten" Then
                'Abmeldung durchführen
                Browser.Document.All.Item("userLogin_btnLogout").InvokeMember("click")
                ' After the logout click, the next page load runs the branch that reloads
                ' urlBox.Text.
                Status = "Pellarex: Abgemeldet"
                statusBox.Text = Status


            ElseIf Status = "Pellarex: Abgemeldet" Then
                ' Reloads whatever address urlBox currently holds. This step and the next one each
                ' add one page load before the login.
                Navigate(urlBox.Text)
                Status = "Pellarex: Abmelden erfolgreich, Loginseite Verein Nord laden"
                statusBox.Text = Status


            ElseIf Status = "Pellarex: Abmelden erfolgreich, Loginseite Verein Nord laden" Then
                Navigate(urlBox.Text)
                ' The login fields of the loaded page are filled when it completes.
                Status = "Verein Nord: Loginseite angefordert"
                statusBox.Text = Status


            ElseIf Status = "Verein Nord: Loginseite angefordert" Then
                ' Unlike the first login, there is no Try probe here, so a page without these
                ' fields throws out of the handler.
                Browser.Document.All.Item("userLogin_txtKdNr").SetAttribute("value", "KUNDENNUMMER_1")
                Browser.Document.All.Item("userLogin_txtZugangsCode").SetAttribute("value", "ZUGANGSCODE_1")
                Browser.Document.All.Item("userLogin_btnLogin").InvokeMember("click")
                Status = "Verein Nord: Einlogversuch"
                statusBox.Text = Status


            ElseIf Status = "Verein Nord: Einlogversuch" Then
                'Photon Datenabruf
                urlBox.Text = "https://photon-control.net/pages/showStat.aspx?lang=1&kdnr=KUNDENNUMMER_1"
                ' Same statistics page as before, reused with the same customer number.
                Navigate(urlBox.Text)

                Status = "Verein Nord: Auswertungsseite"
                statusBox.Text = Status


            ElseIf Status = "Verein Nord: Auswertungsseite" Then
                'Year
                Dim arg2(1) As Object
                arg2(0) = "ctrTimeline$mnuJahr"
                arg2(1) = yearBox.Text
                ' Year postback for this account, identical to the earlier one.
                Browser.Document.InvokeScript("__doPostBack", arg2)

                Status = "Verein Nord: Jahr gewählt"
                statusBox.Text = Status


            ElseIf Status = "Verein Nord: Jahr gewählt" Then
                Dim args(1) As Object
                args(0) = "ctrTimeline$mnuMonat"
                args(1) = monthBox.Text
                ' Month postback for this account.
                Browser.Document.InvokeScript("__doPostBack", args)

                Status = "Verein Nord: Monatsgrafik"
                statusBox.Text = Status


            ElseIf Status = "Verein Nord: Monatsgrafik" Then
                ' Monthly daily-values request for id 1665. Its chart title also contains the
                ' "WagWag" marker that the poll checks for.
                urlBox.Text = "https://photon-control.net/pages/chartdata.aspx?id=1665&d=0&m=" + monthBox.Text + "&y=" + yearBox.Text + "&LoggerID=00001665&lang=1&group=t&chartTitle=Verein_Nord_Solaranlage_WagWag;_"
                Navigate(urlBox.Text)

                Status = "Verein Nord: Wertetabelle stop"
                statusBox.Text = Status


            ElseIf Status = "Verein Nord: Wertetabelle stop" Then
                ' Waits for the chart marker exactly as the earlier poll does.
                If Browser.DocumentText.Contains("Chart hier einbinden") Then
                    Status = "Verein Nord: Wertetabelle stop"

                ElseIf Browser.DocumentText.Contains("WagWag") Then
                    Status = "Verein Nord: Wertetabelle"
                    statusBox.Text = Status
                    ' For example, year 2011 and month 8 give "1665_2011_8_0_t.txt".
                    urlBox.Text = "https://photon-control.net/WebCharts/1665_" + yearBox.Text + "_" + monthBox.Text + "_0_t.txt"
                    Navigate(urlBox.Text)
                    Status = "Verein Nord: Datenabruf"
                    statusBox.Text = Status
                End If


            ElseIf Status = "Verein Nord: Datenabruf" Then
                ' Stores the markup serialization of the id 1665 monthly file.
                Daten = Browser.Document.All.Item(0).OuterHtml
                Dim sw As StreamWriter
                sw = My.Computer.FileSystem.OpenTextFileWriter(saveLocation.Text + "1665_" + yearBox.Text + "_" + monthBox.Text + "_0_t.txt", False)
                sw.Write(Daten)
                sw.Close()
                statusBox.Text = Daten

                'Abmeldung vorbereiten
                urlBox.Text = "https://photon-control.net/pages/status.aspx?lang=1"
                Navigate(urlBox.Text)

                Status = "Verein Nord: Monatsgrafik 2"
                statusBox.Text = Status


            ElseIf Status = "Verein Nord: Monatsgrafik 2" Then
                ' Yearly monthly-values request for id 1665.
                urlBox.Text = "https://photon-control.net/pages/chartdata.aspx?id=1665&d=0&m=0&y=" + yearBox.Text + "&LoggerID=00001665&lang=1&group=m&chartTitle=Verein_Nord_WagWag;_"
                Navigate(urlBox.Text)

                Status = "Verein Nord: Wertetabelle stop 2"
                statusBox.Text = Status


            ElseIf Status = "Verein Nord: Wertetabelle stop 2" Then
                ' Polls for the yearly chart of id 1665.
                If Browser.DocumentText.Contains("Chart hier einbinden") Then
                    Status = "Verein Nord: Wertetabelle stop 2"

                ElseIf Browser.DocumentText.Contains("WagWag") Then
                    Status = "Verein Nord: Wertetabelle 2"
                    statusBox.Text = Status
                    ' Yearly file name with no month, for example "1665_2011_0_0_m.txt".
                    urlBox.Text = "https://photon-control.net/WebCharts/1665_" + yearBox.Text + "_0_0_m.txt"
                    Navigate(urlBox.Text)
                    Status = "Verein Nord: Datenabruf 2"
                    statusBox.Text = Status
                End If


            ElseIf Status = "Verein Nord: Datenabruf 2" Then
                ' Saves the id 1665 yearly data, overwriting any earlier file.
                Daten = Browser.Document.All.Item(0).OuterHtml
                Dim sw As StreamWriter
                sw = My.Computer.FileSystem.OpenTextFileWriter(saveLocation.Text + "1665_" + yearBox.Text + "_0_0_m.txt", False)
                sw.Write(Daten)
                sw.Close()
                statusBox.Text = Daten

                'Abmeldung vorbereiten
                urlBox.Text = "https://photon-control.net/pages/status.aspx?lang=1"
                Navigate(urlBox.Text)

                ' When the status page completes, the logout branch below runs.
                Status = "Verein Nord: Abmelden vorbereiten"
                statusBox.Text = Status


            ElseIf Status = "Verein Nord: Abmelden vorbereiten" Then
                'Abmeldung durchführen
                Browser.Document.All.Item("userLogin_btnLogout").InvokeMember("click")
                Status = "Verein Nord: Abgemeldet" + vbCrLf + "Datendownload erfolgreich."
                ' Only the shorter message is kept and shown.
                Status = "Datendownload erfolgreich."
                ' Setting WebStatus back to "Idle" lets the refresh button start a new run.
                WebStatus = "Idle"
                statusBox.Text = Status

                ' Called only after all files of this run have been written.
                Grafikaktualisierung()

                ' Switches to the first tab, re-enables the refresh button that the click
                ' disabled, and stamps the finish time.
                TabControl1.SelectTab(0)
                refreshButton.Enabled = True
                Label11.Text = Now.ToString()

                ' The balloon appears only if Label1 holds exactly this text, which is set outside
                ' this method.
                If Label1.Text = "Daten aktuell" Then
                    BalloonAnzeigen()
                End If

            End If
            '_____________________________________________________________________________________________________________
            '______________________________________________________________________________________________________________
            'MINUTENWERTE
            '_________________________________________________________________________________________________________
            '______________________________________________________________________________________________________________

        ElseIf WebStatus = "Logger" Then
            ' Logger run: loads the data menu of the host stored in the settings.
            If Status = "Logger-Seite angefordert" Then
                urlBox.Text = "http://" & My.Settings.LoggerHome & "/cgi-bin/menu.cgi?mode=data"
                Navigate(urlBox.Text)

                Status = "Loginseite angefordert"

            ElseIf Status = "Loginseite angefordert" Then
                ' Shows the title of the loaded page in a message box, then moves to the next
                ' state.
                MessageBox.Show(Browser.Document.Title)

                Status = "Datenseite angefordert"

            ElseIf Status = "Datenseite angefordert" Then

                ' Status does not change here, so every further completed page in this state shows
                ' its title again.
                MessageBox.Show(Browser.Document.Title)

            End If


        ElseIf WebStatus = "Minutenwerte" Then
            ' The per-minute run logs into the id 1596 account first. It uses the same Try probe,
            ' and on failure it also re-enables refreshButton.
            If Status = "Minutenwerte: Loginseite angefordert" Then
                Try
                    'PhotonDatenabruf
                    Browser.Document.All.Item("userLogin_txtKdNr").SetAttribute("value", "KUNDENNUMMER_2")
                Catch ex As Exception
                    Status = "Abmeldung wird durchgeführt"
                    statusBox.Text = Status

                    Browser.Document.All.Item("userLogin_btnLogout").InvokeMember("click")
                    Me.UseWaitCursor = False
                    refreshButton.Enabled = True
                    WebStatus = "Idle"
                    Exit Sub
                End Try

                ' Sets the customer number again after the probe, then fills the access code and
                ' clicks login.
                Browser.Document.All.Item("userLogin_txtKdNr").SetAttribute("value", "KUNDENNUMMER_2")
                Browser.Document.All.Item("userLogin_txtZugangsCode").SetAttribute("value", "ZUGANGSCODE_2")
                Browser.Document.All.Item("userLogin_btnLogin").InvokeMember("click")

                Status = "Minutenwerte: Home: Minutenwerte"
                statusBox.Text = Status


            ElseIf Status = "Minutenwerte: Home: Minutenwerte" Then
                ' Requests per-minute values for the day, month and year from the boxes, for id
                ' 1596.
                urlBox.Text = "https://photon-control.net/pages/chartdata.aspx?id=1596&d=" + dayBox.Text + "&m=" + monthBox.Text + "&y=" + yearBox.Text + "&LoggerID=00001596&lang=1&group=min&chartTitle=Zenlalio_Brinoro_Solaranlage_WagWag;_"
                Navigate(urlBox.Text)

                Status = "Minutenwerte: Home: Wertetabelle stop"
                statusBox.Text = Status


            ElseIf Status = "Minutenwerte: Home: Wertetabelle stop" Then
                ' Waits for the chart marker, the same way the daily run does.
                If Browser.DocumentText.Contains("Chart hier einbinden") Then
                    Status = "Minutenwerte: Home: Wertetabelle stop"

                ElseIf Browser.DocumentText.Contains("WagWag") Then
                    Status = "Minutenwerte: Home: Wertetabelle"
                    statusBox.Text = Status
                    ' The file name adds the day and "_min". For example, 2011, 8 and 5 give
                    ' "1596_2011_8_5_min.txt".
                    urlBox.Text = "https://photon-control.net/WebCharts/1596_" + yearBox.Text + "_" + monthBox.Text + "_" + dayBox.Text + "_min.txt"
                    Navigate(urlBox.Text)
                    Status = "Minutenwerte: Home: Datenabruf"
                    statusBox.Text = Status
                End If


            ElseIf Status = "Minutenwerte: Home: Datenabruf" Then
                ' Saves the markup serialization of the minute file.
                Daten = Browser.Document.All.Item(0).OuterHtml
                Dim sw As StreamWriter
                sw = My.Computer.FileSystem.OpenTextFileWriter(saveLocation.Text + "1596_" + yearBox.Text + "_" + monthBox.Text + "_" + dayBox.Text + "_min.txt", False)
                sw.Write(Daten)
                sw.Close()
                statusBox.Text = Daten

                'Abmeldung vorbereiten
                urlBox.Text = "https://photon-control.net/pages/status.aspx?lang=1"
                Navigate(urlBox.Text)

                Status = "Minutenwerte: Home: Abmelden vorbereiten"
                statusBox.Text = Status


            ElseIf Status = "Minutenwerte: Home: Abmelden vorbereiten" Then
                'Abmeldung durchführen
                Browser.Document.All.Item("userLogin_btnLogout").InvokeMember("click")

                ' When the next page completes, it reloads urlBox.Text, which still holds the
                ' status page address.
                Status = "Minutenwerte: Home: Abmelden erfolgreich, Loginseite Pellarex laden"
                statusBox.Text = Status


            ElseIf Status = "Minutenwerte: Home: Abmelden erfolgreich, Loginseite Pellarex laden" Then
                ' Reloads the status page, and then the login fields of the second account are
                ' filled.
                Navigate(urlBox.Text)

                Status = "Minutenwerte: Pellarex: Loginseite angefordert"
                statusBox.Text = Status


            ElseIf Status = "Minutenwerte: Pellarex: Loginseite angefordert" Then
                ' Logs in with the second account's customer number and access code. No probe
                ' guards this step.
                Browser.Document.All.Item("userLogin_txtKdNr").SetAttribute("value", "KUNDENNUMMER_1")
                Browser.Document.All.Item("userLogin_txtZugangsCode").SetAttribute("value", "ZUGANGSCODE_1")
                Browser.Document.All.Item("userLogin_btnLogin").InvokeMember("click")

                Status = "Minutenwerte: Pellarex: Minutenwerte"
                statusBox.Text = Status


            ElseIf Status = "Minutenwerte: Pellarex: Minutenwerte" Then
                ' Per-minute request for id 1675 under the second login.
                urlBox.Text = "https://photon-control.net/pages/chartdata.aspx?id=1675&d=" + dayBox.Text + "&m=" + monthBox.Text + "&y=" + yearBox.Text + "&LoggerID=00001675&lang=1&group=min&chartTitle=Pellarex_Solaranlage_WagWag;_"
                Navigate(urlBox.Text)

                Status = "Minutenwerte: Pellarex: Wertetabelle stop"
                statusBox.Text = Status


            ElseIf Status = "Minutenwerte: Pellarex: Wertetabelle stop" Then
                ' Waits for the id 1675 minute chart.
                If Browser.DocumentText.Contains("Chart hier einbinden") Then
                    Status = "Minutenwerte: Pellarex: Wertetabelle stop"

                ElseIf Browser.DocumentText.Contains("WagWag") Then
                    Status = "Minutenwerte: Pellarex: Wertetabelle"
                    statusBox.Text = Status
                    ' For example, 2011, 8 and 5 give "1675_2011_8_5_min.txt".
                    urlBox.Text = "https://photon-control.net/WebCharts/1675_" + yearBox.Text + "_" + monthBox.Text + "_" + dayBox.Text + "_min.txt"
                    Navigate(urlBox.Text)
                    Status = "Minutenwerte: Pellarex: Datenabruf"
                    statusBox.Text = Status
                End If

            ElseIf Status = "Minutenwerte: Pellarex: Datenabruf" Then
                ' Saves the id 1675 minute data.
                Daten = Browser.Document.All.Item(0).OuterHtml
                Dim sw As StreamWriter
                sw = My.Computer.FileSystem.OpenTextFileWriter(saveLocation.Text + "1675_" + yearBox.Text + "_" + monthBox.Text + "_" + dayBox.Text + "_min.txt", False)
                sw.Write(Daten)
                sw.Close()
                statusBox.Text = Daten

                'Abmeldung vorbereiten
                urlBox.Text = "https://photon-control.net/pages/status.aspx?lang=1"
                Navigate(urlBox.Text)

                ' Goes straight to the id 1665 minute request in the same session, without logging
                ' in again.
                Status = "Minutenwerte: Verein Nord: Minutenwerte"
                statusBox.Text = Status

            ElseIf Status = "Minutenwerte: Verein Nord: Minutenwerte" Then
                ' Per-minute request for id 1665.
                urlBox.Text = "https://photon-control.net/pages/chartdata.aspx?id=1665&d=" + dayBox.Text + "&m=" + monthBox.Text + "&y=" + yearBox.Text + "&LoggerID=00001665&lang=1&group=min&chartTitle=Verein_Nord_Solaranlage_WagWag;_"
                Navigate(urlBox.Text)

                Status = "Minutenwerte: Verein Nord: Wertetabelle stop"
                statusBox.Text = Status


            ElseIf Status = "Minutenwerte: Verein Nord: Wertetabelle stop" Then
                ' Waits for the id 1665 minute chart.
                If Browser.DocumentText.Contains("Chart hier einbinden") Then
                    Status = "Minutenwerte: Verein Nord: Wertetabelle stop"

                ElseIf Browser.DocumentText.Contains("WagWag") Then
                    Status = "Minutenwerte: Verein Nord: Wertetabelle"
                    statusBox.Text = Status
                    ' For example, 2011, 8 and 5 give "1665_2011_8_5_min.txt".
                    urlBox.Text = "https://photon-control.net/WebCharts/1665_" + yearBox.Text + "_" + monthBox.Text + "_" + dayBox.Text + "_min.txt"
                    Navigate(urlBox.Text)
                    Status = "Minutenwerte: Verein Nord: Datenabruf"
                    statusBox.Text = Status
                End If

            ElseIf Status = "Minutenwerte: Verein Nord: Datenabruf" Then
                ' Saves the id 1665 minute data, the last download of this run.
                Daten = Browser.Document.All.Item(0).OuterHtml
                Dim sw As StreamWriter
                sw = My.Computer.FileSystem.OpenTextFileWriter(saveLocation.Text + "1665_" + yearBox.Text + "_" + monthBox.Text + "_" + dayBox.Text + "_min.txt", False)
                sw.Write(Daten)
                sw.Close()
                statusBox.Text = Daten

                'Abmeldung vorbereiten
                urlBox.Text = "https://photon-control.net/pages/status.aspx?lang=1"
                Navigate(urlBox.Text)

                Status = "Minutenwerte: Verein Nord: Abmelden vorbereiten"
                statusBox.Text = Status


            ElseIf Status = "Minutenwerte: Verein Nord: Abmelden vorbereiten" Then
                'Abmeldung durchführen

                Browser.Document.All.Item("userLogin_btnLogout").InvokeMember("click")

                Status = "Minutenwerte: Verein Nord: Abgemeldet" + vbCrLf + "Datendownload erfolgreich."
                ' The last assignment is the one that stays, and the final branch below matches on
                ' it.
                Status = "Minutenwerte: Datendownload erfolgreich."


            ElseIf Status = "Minutenwerte: Datendownload erfolgreich." Then
                ' Loads urlBox.Text once more before the run ends.
                Navigate(urlBox.Text)

                Status = "Minutenwerte: Abmelden gesamt erfolgreich."
                ' Returning WebStatus to "Idle" ends the minute run and allows a new run to start.
                WebStatus = "Idle"
                statusBox.Text = Status

                Grafikaktualisierung()

                ' Re-enables the buttons and the day box so the user can start another run.
                minuteRefreshButton.Enabled = True
                refreshButton.Enabled = True
                Button10.Enabled = True
                Button11.Enabled = True
                dayBox.Enabled = True
                Label11.Text = Now.ToString()

                ' The same balloon check as at the end of the daily run.
                If Label1.Text = "Daten aktuell" Then
                    BalloonAnzeigen()
                End If


            End If

        End If

    End Sub
End Class
