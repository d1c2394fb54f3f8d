' Automates the download of solar chart tables through the embedded WebBrowser as a string-driven
' state machine: WebStatus selects the run ("Photon" for monthly and yearly tables, "Minutenwerte"
' for one day's minute values, "Logger" for a page on a local host), and Status names the step
' that the next completed page load will perform. Each step acts on the page just loaded, by
' filling and submitting the login form, running a postback, or navigating to an address built
' from the year, month and day boxes, and then sets Status to the following step. The sequence
' therefore advances only as DocumentCompleted fires. Tables are written to files under
' saveLocation. A run ends by clicking logout, setting WebStatus back to "Idle" and restoring the
' form's buttons, labels and tab.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Selects the branch of the handler. Any value other than "Photon", "Logger" or "Minutenwerte"
    ''' makes DocumentCompleted do nothing, so "Idle", set on abort and on completion, lets later
    ''' page loads such as logout redirects pass without effect.
    ''' </summary>
    Public WebStatus As String = "Idle"
    ''' <summary>
    ''' Name of the step the next page load will run. It is matched by exact string, so the text a
    ''' step assigns must equal the ElseIf test of the step it leads to, character for character;
    ''' statusBox mostly shows the same text.
    ''' </summary>
    Public Status As String
    ''' <summary>
    ''' Markup of the most recently downloaded table; each download step overwrites it before
    ''' writing it to disk.
    ''' </summary>
    Public Daten As String

    Friend WithEvents urlBox As System.Windows.Forms.TextBox
    Friend WithEvents Browser As System.Windows.Forms.WebBrowser
    Friend WithEvents statusBox As System.Windows.Forms.TextBox
    Friend WithEvents refreshButton As System.Windows.Forms.Button
    Friend WithEvents monthBox As System.Windows.Forms.TextBox
    Friend WithEvents yearBox As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents saveLocation As System.Windows.Forms.TextBox
    Friend WithEvents minuteRefreshButton As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents dayBox As System.Windows.Forms.TextBox
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents integoPVLogBox As System.Windows.Forms.CheckBox

#Region "DocumentCompleted"
    ''' <summary>
    ''' Neither parameter is read, and both are Optional, so the handler can also be called with no
    ''' arguments to run the current step without a page load. Each call runs at most one step, the
    ''' branch matching Status, and returns; the step after it waits for the next completed load,
    ''' which that step itself triggers by a navigation, a click or a postback.
    ''' </summary>
    Private Sub Browser_DocumentCompleted(Optional ByVal sender As System.Object = Nothing, Optional ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs = Nothing) Handles Browser.DocumentCompleted
        ' Photon run order: the getFromPVLog calls, portal login, the daily table of the month
        ' (group=t) and the monthly table of the year (group=m) for id 1675, the same two for id
        ' 1665, then logout.
        If WebStatus = "Photon" Then
            If Status = "Home: pv-log.com" Then
                getFromPVLog(51, id_H)
                ' When checked, a second getFromPVLog call runs and the Pellarex login is skipped,
                ' so the next load starts at the Suedhang login step.
                If integoPVLogBox.Checked Then
                    getFromPVLog(149, id_I2)
                    Status = "Suedhang: Loginseite angefordert"
                Else
                    Status = "Pellarex: Loginseite angefordert"
                End If
                ' The login page is requested here; its completed load runs whichever login step
                ' Status was just set to.
                urlBox.Text = "https://photon-control.net/pages/index.aspx?lang=1"
                Navigate(urlBox.Text)
                statusBox.Text = Status

            ElseIf Status = "Pellarex: Loginseite angefordert" Then
                'Das Problem mit zuvielen Internetplugins tritt hier auf, 
                'Logout ist meistens notwendig. Jedoch wird dann manchmal Internetplugin zuviel angezeigt, mit abbruch.
                'mit try - catch gelöst.
                Try
                    ' When the customer-number field is not on the loaded page, this line throws
                    ' and the Catch block ends the run.
                    Browser.Document.All().Item("userLogin_txtKdNr").SetAttribute("value", "CUSTOMER_NUMBER")
                Catch ex As Exception
                    Status = "Pellarex: Loginseite angefordert"
                    statusBox.Text = Status
                    ' The run is not resumed: the logout click produces another load, but with
                    ' WebStatus now "Idle" that load does nothing, so the whole run has to be
                    ' started again.
                    Browser.Document.All().Item("userLogin_btnLogout").InvokeMember("click")
                    UseWaitCursor = False
                    WebStatus = "Idle"

                    Exit Sub
                End Try
                Browser.Document.All().Item("userLogin_txtZugangsCode").SetAttribute("value", "ACCESS_CODE")
                Browser.Document.All().Item("userLogin_btnLogin").InvokeMember("click")
                Status = "Pellarex: Einlogversuch"
                ' The second assignment overrides the first, so the load caused by the login click
                ' goes straight to the monthly chart step. The login-attempt, evaluation-page and
                ' year and month postback steps of this set are not entered from this branch.
                Status = "Pellarex: Monatsgrafik"
                statusBox.Text = Status

            ElseIf Status = "Pellarex: Einlogversuch" Then
                urlBox.Text = "https://photon-control.net/pages/showStat.aspx?lang=1&kdnr=CUSTOMER_NUMBER"
                Navigate(urlBox.Text)
                Status = "Pellarex: Auswertungsseite"
                statusBox.Text = Status

            ElseIf Status = "Pellarex: Auswertungsseite" Then
                ' Calls the page's __doPostBack with the control name ctrTimeline$mnuJahr and the
                ' year text, which posts the page back as if that year had been picked in the
                ' menu; the reload this causes runs the next step.
                Browser.Document.InvokeScript("__doPostBack", {"ctrTimeline$mnuJahr", yearBox.Text})
                Status = "Pellarex: Jahr gewählt"
                statusBox.Text = Status

            ElseIf Status = "Pellarex: Jahr gewählt" Then
                Browser.Document.InvokeScript("__doPostBack", {"ctrTimeline$mnuMonat", monthBox.Text})
                Status = "Pellarex: Monatsgrafik"
                statusBox.Text = Status

            ElseIf Status = "Pellarex: Monatsgrafik" Then
                ' Chart page for id 1675, whole month (d=0, group=t). The table address built in
                ' the next step uses the same id, year and month, so both addresses must be
                ' changed together.
                urlBox.Text = "https://photon-control.net/pages/chartdata.aspx?id=1675&d=0&m=" + monthBox.Text + "&y=" + yearBox.Text + "&LoggerID=00001675&lang=1&group=t&chartTitle=Pellarex_Solaranlage_WagWag;_"
                Navigate(urlBox.Text)
                Status = "Pellarex: Wertetabelle stop"
                statusBox.Text = Status

            ElseIf Status = "Pellarex: Wertetabelle stop" Then
                ' While the page still contains "Chart hier einbinden" the status is kept, and a
                ' page containing neither marker leaves it unchanged too. The step therefore
                ' reruns on each later load until one contains "WagWag", the word the chartTitle
                ' parameter carries.
                If Browser.DocumentText.Contains("Chart hier einbinden") Then
                    Status = "Pellarex: Wertetabelle stop"

                ElseIf Browser.DocumentText.Contains("WagWag") Then
                    Status = "Pellarex: Wertetabelle"
                    statusBox.Text = Status
                    ' Example: year box "Y" and month box "M" give WebCharts/1675_Y_M_0_t.txt. The
                    ' month is used exactly as typed, with no padding, and the saved file below
                    ' uses the same pattern.
                    urlBox.Text = "https://photon-control.net/WebCharts/1675_" + yearBox.Text + "_" + monthBox.Text + "_0_t.txt"
                    Navigate(urlBox.Text)
                    Status = "Pellarex: Datenabruf"
                    statusBox.Text = Status
                End If

            ElseIf Status = "Pellarex: Datenabruf" Then
                ' Takes the outer HTML of the first element in the loaded document, so the saved
                ' file holds the markup the browser built around the fetched table rather than the
                ' raw response.
                Daten = Browser.Document.All().Item(0).OuterHtml

                Dim writer As System.IO.StreamWriter
                ' The folder text is concatenated directly, so it must end with a path separator.
                ' For example, saveLocation "D:\pv\" with year Y and month M writes
                ' D:\pv\1675_Y_M_0_t.txt. The False argument overwrites an existing file instead
                ' of appending to it.
                writer = My.Computer.FileSystem.OpenTextFileWriter(saveLocation.Text + "1675_" + yearBox.Text + "_" + monthBox.Text + "_0_t.txt", False)
                writer.Write(Daten)
                writer.Close()

                ' The data shown here is replaced by the status text a few lines later in the same
                ' call.
                statusBox.Text = Daten

                ' The status page is loaded only to produce a completed load for the next step,
                ' which does not read its content.
                urlBox.Text = "https://photon-control.net/pages/status.aspx?lang=1"
                Navigate(urlBox.Text)

                Status = "Pellarex: Monatsgrafik 2"
                statusBox.Text = Status

            ElseIf Status = "Pellarex: Monatsgrafik 2" Then
                ' Yearly overview for id 1675: m=0 and group=m give one value per month, and the
                ' table follows the pattern 1675_Y_0_0_m.txt.
                urlBox.Text = "https://photon-control.net/pages/chartdata.aspx?id=1675&d=0&m=0&y=" + yearBox.Text + "&LoggerID=00001675&lang=1&group=m&chartTitle=Pellarex_WagWag;_"
                Navigate(urlBox.Text)
                Status = "Pellarex: Wertetabelle stop 2"
                statusBox.Text = Status

            ElseIf Status = "Pellarex: Wertetabelle stop 2" Then
                If Browser.DocumentText.Contains("Chart hier einbinden") Then
                    Status = "Pellarex: Wertetabelle stop 2"

                ElseIf Browser.DocumentText.Contains("WagWag") Then
                    Status = "Pellarex: Wertetabelle 2"
                    statusBox.Text = Status
                    urlBox.Text = "https://photon-control.net/WebCharts/1675_" + yearBox.Text + "_0_0_m.txt"
                    Navigate(urlBox.Text)
                    Status = "Pellarex: Datenabruf 2"
                    statusBox.Text = Status
                End If

            ElseIf Status = "Pellarex: Datenabruf 2" Then
                Daten = Browser.Document.All().Item(0).OuterHtml

                Dim writer As System.IO.StreamWriter
                writer = My.Computer.FileSystem.OpenTextFileWriter(saveLocation.Text + "1675_" + yearBox.Text + "_0_0_m.txt", False)
                writer.Write(Daten)
                writer.Close()

                statusBox.Text = Daten

                urlBox.Text = "https://photon-control.net/pages/status.aspx?lang=1"
                Navigate(urlBox.Text)

                Status = "Pellarex: Abmelden vorbereiten"

                ' The second assignment wins, so the next load goes straight to the 1665 monthly
                ' chart in the same session. The logout and relogin steps between them are reached
                ' only through the checkbox path at the start, which jumps to the 1665 login and
                ' skips the 1675 tables entirely.
                Status = "Suedhang: Monatsgrafik"
                statusBox.Text = Status

            ElseIf Status = "Pellarex: Abmelden vorbereiten" Then
                ' Clicks the portal's logout button; the page load this causes runs the next step.
                Browser.Document.All().Item("userLogin_btnLogout").InvokeMember("click")
                Status = "Pellarex: Abgemeldet"
                statusBox.Text = Status

            ElseIf Status = "Pellarex: Abgemeldet" Then
                ' Reloads the address still held in urlBox, the status page, to produce another
                ' completed load.
                Navigate(urlBox.Text)
                Status = "Pellarex: Abmelden erfolgreich, Loginseite Suedhang laden"
                statusBox.Text = Status

            ElseIf Status = "Pellarex: Abmelden erfolgreich, Loginseite Suedhang laden" Then
                Navigate(urlBox.Text)
                Status = "Suedhang: Loginseite angefordert"
                statusBox.Text = Status

            ElseIf Status = "Suedhang: Loginseite angefordert" Then
                ' Same login form as for the first set, but the customer-number lookup here has no
                ' Try around it.
                Browser.Document.All().Item("userLogin_txtKdNr").SetAttribute("value", "CUSTOMER_NUMBER")
                Browser.Document.All().Item("userLogin_txtZugangsCode").SetAttribute("value", "ACCESS_CODE")
                Browser.Document.All().Item("userLogin_btnLogin").InvokeMember("click")
                Status = "Suedhang: Einlogversuch"
                statusBox.Text = Status

            ElseIf Status = "Suedhang: Einlogversuch" Then
                urlBox.Text = "https://photon-control.net/pages/showStat.aspx?lang=1&kdnr=CUSTOMER_NUMBER"
                Navigate(urlBox.Text)
                Status = "Suedhang: Auswertungsseite"
                statusBox.Text = Status

            ElseIf Status = "Suedhang: Auswertungsseite" Then
                ' Same order as for Pellarex: the year postback's reload runs the month postback.
                Browser.Document.InvokeScript("__doPostBack", {"ctrTimeline$mnuJahr", yearBox.Text})
                Status = "Suedhang: Jahr gewählt"
                statusBox.Text = Status

            ElseIf Status = "Suedhang: Jahr gewählt" Then
                Browser.Document.InvokeScript("__doPostBack", {"ctrTimeline$mnuMonat", monthBox.Text})
                Status = "Suedhang: Monatsgrafik"
                statusBox.Text = Status

            ElseIf Status = "Suedhang: Monatsgrafik" Then
                ' Chart page for id 1665, whole month. Its table in the next matching step is
                ' 1665_Y_M_0_t.txt.
                urlBox.Text = "https://photon-control.net/pages/chartdata.aspx?id=1665&d=0&m=" + monthBox.Text + "&y=" + yearBox.Text + "&LoggerID=00001665&lang=1&group=t&chartTitle=Suedhang_Solaranlage_WagWag;_"
                Navigate(urlBox.Text)
                Status = "Suedhang: Wertetabelle stop"
                statusBox.Text = Status

            ElseIf Status = "Suedhang: Wertetabelle stop" Then
                ' Same wait as for Pellarex: the step repeats until a load contains "WagWag".
                If Browser.DocumentText.Contains("Chart hier einbinden") Then
                    Status = "Suedhang: Wertetabelle stop"

                ElseIf Browser.DocumentText.Contains("WagWag") Then
                    Status = "Suedhang: Wertetabelle"
                    statusBox.Text = Status
                    urlBox.Text = "https://photon-control.net/WebCharts/1665_" + yearBox.Text + "_" + monthBox.Text + "_0_t.txt"
                    Navigate(urlBox.Text)
                    Status = "Suedhang: Datenabruf"
                    statusBox.Text = Status
                End If

            ElseIf Status = "Suedhang: Datenabruf" Then
                Daten = Browser.Document.All().Item(0).OuterHtml

                Dim writer As System.IO.StreamWriter
                ' Same path rule as the 1675 file: for example, D:\pv\ with year Y and month M
                ' gives D:\pv\1665_Y_M_0_t.txt, overwritten if present.
                writer = My.Computer.FileSystem.OpenTextFileWriter(saveLocation.Text + "1665_" + yearBox.Text + "_" + monthBox.Text + "_0_t.txt", False)
                writer.Write(Daten)
                writer.Close()

                statusBox.Text = Daten
                urlBox.Text = "https://photon-control.net/pages/status.aspx?lang=1"
                Navigate(urlBox.Text)

                Status = "Suedhang: Monatsgrafik 2"
                statusBox.Text = Status

            ElseIf Status = "Suedhang: Monatsgrafik 2" Then
                ' Yearly overview for id 1665 (m=0, group=m); the matching table is
                ' 1665_Y_0_0_m.txt.
                urlBox.Text = "https://photon-control.net/pages/chartdata.aspx?id=1665&d=0&m=0&y=" + yearBox.Text + "&LoggerID=00001665&lang=1&group=m&chartTitle=Suedhang_WagWag;_"
                Navigate(urlBox.Text)
                Status = "Suedhang: Wertetabelle stop 2"
                statusBox.Text = Status

            ElseIf Status = "Suedhang: Wertetabelle stop 2" Then
                If Browser.DocumentText.Contains("Chart hier einbinden") Then
                    Status = "Suedhang: Wertetabelle stop 2"

                ElseIf Browser.DocumentText.Contains("WagWag") Then
                    Status = "Suedhang: Wertetabelle 2"
                    statusBox.Text = Status
                    urlBox.Text = "https://photon-control.net/WebCharts/1665_" + yearBox.Text + "_0_0_m.txt"
                    Navigate(urlBox.Text)
                    Status = "Suedhang: Datenabruf 2"
                    statusBox.Text = Status
                End If

            ElseIf Status = "Suedhang: Datenabruf 2" Then
                Daten = Browser.Document.All().Item(0).OuterHtml

                Dim writer As System.IO.StreamWriter
                writer = My.Computer.FileSystem.OpenTextFileWriter(saveLocation.Text + "1665_" + yearBox.Text + "_0_0_m.txt", False)
                writer.Write(Daten)
                writer.Close()

                statusBox.Text = Daten
                urlBox.Text = "https://photon-control.net/pages/status.aspx?lang=1"
                Navigate(urlBox.Text)
                ' The status page load leads to the final step, which logs out and closes the run.
                Status = "Suedhang: Abmelden vorbereiten"
                statusBox.Text = Status

            ElseIf Status = "Suedhang: Abmelden vorbereiten" Then
                Browser.Document.All().Item("userLogin_btnLogout").InvokeMember("click")
                Status = "Suedhang: Abgemeldet" & vbCrLf & "Datendownload erfolgreich."
                ' Only this second text reaches statusBox.
                Status = "Datendownload erfolgreich."
                ' WebStatus is reset before the UI work so that the load caused by the logout
                ' click runs no further step.
                WebStatus = "Idle"
                statusBox.Text = Status

                Grafikaktualisierung()
                ' The run returns the form to its first tab, re-enables refreshButton and stamps
                ' Label11 with the finishing time.
                TabControl1.SelectTab(0)
                refreshButton.Enabled = True
                Label11.Text = Now.ToString
                ' The balloon is shown only when Label1 reads exactly "Daten aktuell".
                If Label1.Text = "Daten aktuell" Then
                    BalloonAnzeigen()
                End If
            End If
        ElseIf WebStatus = "Logger" Then
            If Status = "Logger-Seite angefordert" Then
                ' The host is taken from the LoggerHome setting and the page is requested over
                ' plain http.
                urlBox.Text = "http://" & My.Settings.LoggerHome & "/cgi-bin/menu.cgi?mode=data"
                Navigate(urlBox.Text)
                Status = "Loginseite angefordert"
            ElseIf Status = "Loginseite angefordert" Then
                MessageBox.Show(Browser.Document.Title)
                Status = "Datenseite angefordert"
            ElseIf Status = "Datenseite angefordert" Then
                MessageBox.Show(Browser.Document.Title)

            End If
        ElseIf WebStatus = "Minutenwerte" Then
            If Status = "Minutenwerte start" Then
                ' The minute run starts with getMinFromPVLog(51, id_H) before the portal login; the
                ' day comes from dayBox.
                getMinFromPVLog(51, id_H)
                Status = "Minutenwerte: Loginseite angefordert"
                urlBox.Text = "https://photon-control.net/pages/index.aspx?lang=1&bla"
                Navigate(urlBox.Text)
                statusBox.Text = Status

            ElseIf Status = "Minutenwerte: Loginseite angefordert" Then
                Try 'Das Problem mit zuvielen Internetplugins tritt hier auf, Logout ist meistens notwendig. Jedoch wird dann manchmal Internetplugin zuviel angezeigt, mit abbruch, dort also Anmeldesequenz neu starten.
                    ' On failure this behaves like the first Photon login: it clicks logout,
                    ' resets WebStatus to "Idle" and aborts, so the minute run must be started
                    ' again.
                    Browser.Document.All().Item("userLogin_txtKdNr").SetAttribute("value", "CUSTOMER_NUMBER")
                Catch ex As Exception
                    Status = "Minutenwerte: Loginseite angefordert"
                    statusBox.Text = Status
                    Browser.Document.All().Item("userLogin_btnLogout").InvokeMember("click")
                    UseWaitCursor = False
                    WebStatus = "Idle"

                    Exit Sub
                End Try
                Browser.Document.All().Item("userLogin_txtZugangsCode").SetAttribute("value", "ACCESS_CODE")
                Browser.Document.All().Item("userLogin_btnLogin").InvokeMember("click")
                ' The load caused by the login click goes directly to the minute chart for id
                ' 1675. There are no year or month postbacks in this run, since the day, month and
                ' year all travel in the chart address.
                Status = "Minutenwerte: Pellarex: Minutenwerte"
                statusBox.Text = Status

            ElseIf Status = "Minutenwerte: Pellarex: Minutenwerte" Then
                ' group=min with d taken from dayBox selects one day's minute values, where the
                ' monthly run uses d=0.
                urlBox.Text = "https://photon-control.net/pages/chartdata.aspx?id=1675&d=" + dayBox.Text + "&m=" + monthBox.Text + "&y=" + yearBox.Text + "&LoggerID=00001675&lang=1&group=min&chartTitle=Pellarex_Solaranlage_WagWag;_"
                Navigate(urlBox.Text)
                Status = "Minutenwerte: Pellarex: Wertetabelle stop"
                statusBox.Text = Status

            ElseIf Status = "Minutenwerte: Pellarex: Wertetabelle stop" Then
                If Browser.DocumentText.Contains("Chart hier einbinden") Then
                    Status = "Minutenwerte: Pellarex: Wertetabelle stop"

                ElseIf Browser.DocumentText.Contains("WagWag") Then
                    Status = "Minutenwerte: Pellarex: Wertetabelle"
                    statusBox.Text = Status
                    ' Example: year Y, month M, day D give 1675_Y_M_D_min.txt; the same name is
                    ' used for the local file below.
                    urlBox.Text = "https://photon-control.net/WebCharts/1675_" + yearBox.Text + "_" + monthBox.Text + "_" + dayBox.Text + "_min.txt"
                    Navigate(urlBox.Text)
                    Status = "Minutenwerte: Pellarex: Datenabruf"
                    statusBox.Text = Status
                End If

            ElseIf Status = "Minutenwerte: Pellarex: Datenabruf" Then
                Daten = Browser.Document.All().Item(0).OuterHtml
                Dim writer As System.IO.StreamWriter

                ' saveLocation must end with a separator here as well, and the file is overwritten
                ' rather than appended to.
                writer = My.Computer.FileSystem.OpenTextFileWriter(saveLocation.Text + "1675_" + yearBox.Text + "_" + monthBox.Text + "_" + dayBox.Text + "_min.txt", False)
                writer.Write(Daten)
                writer.Close()

                statusBox.Text = Daten
                urlBox.Text = "https://photon-control.net/pages/status.aspx?lang=1"
                Navigate(urlBox.Text)

                ' After saving, the status page load leads into the 1665 minute chart.
                Status = "Minutenwerte: Suedhang: Minutenwerte"
                statusBox.Text = Status

            ElseIf Status = "Minutenwerte: Suedhang: Minutenwerte" Then
                ' Runs without a new login, in the session opened for Pellarex.
                urlBox.Text = "https://photon-control.net/pages/chartdata.aspx?id=1665&d=" + dayBox.Text + "&m=" + monthBox.Text + "&y=" + yearBox.Text + "&LoggerID=00001665&lang=1&group=min&chartTitle=Suedhang_Solaranlage_WagWag;_"
                Navigate(urlBox.Text)
                Status = "Minutenwerte: Suedhang: Wertetabelle stop"
                statusBox.Text = Status

            ElseIf Status = "Minutenwerte: Suedhang: Wertetabelle stop" Then
                If Browser.DocumentText.Contains("Chart hier einbinden") Then
                    Status = "Minutenwerte: Suedhang: Wertetabelle stop"

                ElseIf Browser.DocumentText.Contains("WagWag") Then
                    Status = "Minutenwerte: Suedhang: Wertetabelle"
                    statusBox.Text = Status
                    ' Same naming pattern as for 1675: 1665_Y_M_D_min.txt.
                    urlBox.Text = "https://photon-control.net/WebCharts/1665_" + yearBox.Text + "_" + monthBox.Text + "_" + dayBox.Text + "_min.txt"
                    Navigate(urlBox.Text)
                    Status = "Minutenwerte: Suedhang: Datenabruf"
                    statusBox.Text = Status
                End If

            ElseIf Status = "Minutenwerte: Suedhang: Datenabruf" Then
                Daten = Browser.Document.All().Item(0).OuterHtml

                Dim writer As System.IO.StreamWriter
                writer = My.Computer.FileSystem.OpenTextFileWriter(saveLocation.Text + "1665_" + yearBox.Text + "_" + monthBox.Text + "_" + dayBox.Text + "_min.txt", False)
                writer.Write(Daten)
                writer.Close()

                statusBox.Text = Daten
                ' This status address stays in urlBox and is reloaded by the final step.
                urlBox.Text = "https://photon-control.net/pages/status.aspx?lang=1&bla"
                Navigate(urlBox.Text)
                Status = "Minutenwerte: Suedhang: Abmelden vorbereiten"
                statusBox.Text = Status

            ElseIf Status = "Minutenwerte: Suedhang: Abmelden vorbereiten" Then
                Browser.Document.All().Item("userLogin_btnLogout").InvokeMember("click")
                Status = "Minutenwerte: Suedhang: Abgemeldet" & vbCrLf & "Datendownload erfolgreich."
                ' statusBox is not updated here. The load caused by the logout click runs the next
                ' step, which reloads the address in urlBox once more and ends the run.
                Status = "Minutenwerte: Datendownload erfolgreich."

            ElseIf Status = "Minutenwerte: Datendownload erfolgreich." Then
                Navigate(urlBox.Text)
                Status = "Minutenwerte: Abmelden gesamt erfolgreich."
                ' WebStatus is reset before the UI work, so the load started on the line before
                ' does not run any further step.
                WebStatus = "Idle"
                statusBox.Text = Status

                Grafikaktualisierung()
                ' The minute run re-enables more controls than the Photon run does: the minute
                ' button, refreshButton, Button10, Button11 and dayBox.
                minuteRefreshButton.Enabled = True
                refreshButton.Enabled = True
                Button10.Enabled = True
                Button11.Enabled = True
                dayBox.Enabled = True

                Label11.Text = Now.ToString
                If Label1.Text = "Daten aktuell" Then
                    BalloonAnzeigen()
                End If
            End If
        End If

    End Sub

#End Region
End Class
