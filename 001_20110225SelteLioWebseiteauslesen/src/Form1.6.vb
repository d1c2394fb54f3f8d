Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public arguments() As String

    ''' <summary>
    ''' Holds 1, 2 or 3 from RadioButton4 to 6; 0 when none is checked.
    ''' </summary>
    Public Anlage As Integer
    Public loggerstand_changed As Boolean '=True wenn der Loggerstand der Aktuellen Tabelle geändert wurde

    Public Minutenwerte_H(1500) As Double
    Public Minutenwerte_I1(1500) As Double
    Public Minutenwerte_I2(1500) As Double
    Public IstWertError As Boolean
    Public Zaehlerheute_h As Double
    Public Zaehlerheute_I1 As Double
    Public Zaehlerstand_I1 As Double
    Public Stichzeit_I1 As Date

    Private Sub Navigate(ByVal address As String)

        If String.IsNullOrEmpty(address) Then
            Exit Sub
        End If

        If address.Equals("about:blank") Then
            Exit Sub
        End If

        If Not address.StartsWith("http://") And Not address.StartsWith("https://") Then
            address = "http://" & address
        End If

        Try
            Browser.Navigate(New Uri(address))
        Catch ex As System.UriFormatException
            Exit Sub
        End Try
    End Sub

    Private Sub webBrowser1_Navigated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles Browser.Navigated
        urlBox.Text = Browser.Url.ToString()
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles urlBox.KeyDown
        If e.KeyCode = Keys.Enter Then
            Navigate(urlBox.Text)
        End If
    End Sub

    Private Sub logoutButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles logoutButton.Click
        If Browser.Document Is Nothing OrElse Browser.Document.All("userLogin_btnLogout") Is Nothing Then
            Exit Sub
        End If
        Browser.Document.All("userLogin_btnLogout").InvokeMember("click")
    End Sub

    Private Sub refreshButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles refreshButton.Click
        If WebStatus = "Idle" Then
            WebStatus = "Photon"
            Status = "Home: pv-log.com"
            WebBrowser1_DocumentCompleted(Nothing, Nothing)

            statusBox.Text = Status
            refreshButton.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Liest days_hist.js der PV-Log-Anlage und schreibt daraus die Tagestabellen id_Jahr_Monat_0_t.txt.
    ''' </summary>
    Private Sub getFromPVLog(ByVal anlage As Integer, ByVal id As Integer)
        Dim req = Net.WebRequest.Create("http://www.pv-log.com/Anlage/" & anlage & ".php?File=days_hist.js")
        Dim a1 As New List(Of String)
        Using sr As New StreamReader(req.GetResponse.GetResponseStream)
            While Not sr.EndOfStream
                a1.Add(sr.ReadLine().Replace("da[dx++]=""", "").Replace("""", ""))
            End While
        End Using
        a1.Reverse()
        For Each str As String In a1
            Dim dumy = str.Split({";"c, "."c, "|"c})
            IO.File.WriteAllText(saveLocation.Text & id & "_" & dumy(2).Trim & "_" & CInt(dumy(1)) & "_0_t.txt", _
                                 "PV-Log " & anlage & vbLf & "Solaranlage" & vbLf & "--------" & vbLf & "Tag; Monat; Jahr; Einspeisung in kWh" & vbLf & " " & vbLf)
        Next
        For Each str As String In a1
            Dim dumy = str.Split({";"c, "."c, "|"c})
            dumy(3) = (CInt(dumy(3)) / 1000).ToString
            IO.File.AppendAllText(saveLocation.Text & id & "_" & dumy(2).Trim & "_" & CInt(dumy(1)) & "_0_t.txt", Join(dumy, "; ") & Environment.NewLine)
        Next
    End Sub

    ''' <summary>
    ''' Liest die Minutenwerte des Tages in dayBox (Zeilen da[dx++]="HH:mm|W") und schreibt die
    ''' Minutentabelle id_Jahr_Monat_Tag_min.txt: vier Kopfzeilen, dann eine Zeile je Minute.
    ''' </summary>
    Private Sub getMinFromPVLog(ByVal anlage As Integer, ByVal id As Integer)
        Dim tag As New Date(CInt(yearBox.Text), CInt(monthBox.Text), CInt(dayBox.Text))
        Dim req = Net.WebRequest.Create("http://www.pv-log.com/Anlage/" & anlage & ".php?File=min_day.js&Datum=" & tag.ToString("dd.MM.yyyy"))
        Dim tabelle As String = "PV-Log " & anlage & vbLf & "Minutenwerte" & vbLf & "--------" & vbLf & "Zeit; Tag; Monat; Jahr; Leistung in W" & vbLf
        Using sr As New StreamReader(req.GetResponse.GetResponseStream)
            While Not sr.EndOfStream
                Dim dumy = sr.ReadLine().Replace("da[dx++]=""", "").Replace("""", "").Split({":"c, "|"c})
                tabelle &= dumy(0) & "; " & dumy(1) & "; " & tag.Day & "; " & tag.Month & "; " & tag.Year & "; " & dumy(2) & vbLf
            End While
        End Using
        IO.File.WriteAllText(saveLocation.Text & id & "_" & tag.Year & "_" & tag.Month & "_" & tag.Day & "_min.txt", tabelle)
    End Sub

    ''' <summary>
    ''' Liest eine Tabelle (Felder mit ";" getrennt) in ein Array der Länge length + 1. counterfield
    ''' ist das Feld mit dem Index, -1 heißt: kein Indexfeld, der Index ist die Zeilennummer im File.
    ''' </summary>
    Private Function readFileToArray(ByVal filename As String, ByVal length As Integer, ByVal counterfield As Integer, ByVal valuefield As Integer) As Double()
        Dim allLines As String() = IO.File.ReadAllLines(filename)
        Dim myArray(length) As Double
        Dim minute As Integer
        Dim zeile As Integer = 0

        For Each line As String In allLines
            zeile += 1
            Dim stuff() As String = line.Replace(" ", "").Split(New Char() {";"c})
            If counterfield < 0 Then
                minute = zeile
            Else
                minute = Val(stuff(counterfield))
            End If
            If stuff.Length < valuefield + 1 OrElse stuff(valuefield) = "" OrElse minute <= 0 Then
                Continue For
            End If
            myArray(minute) = stuff(valuefield)
        Next

        Return myArray
    End Function

End Class
