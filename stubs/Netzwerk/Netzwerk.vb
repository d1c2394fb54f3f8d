' Stand-in für My.Computer.Network.UploadFile aus Microsoft.VisualBasic: Monos Fassung stirbt mit
' showUI:=True (NullReferenceException im Fortschrittsdialog). Diese Datei wird in 001 und 002
' mitübersetzt; My.Computer.Network ist dann ein Network, dessen UploadFile die Datei per FTP
' (FtpWebRequest) hochlädt und mit showUI:=True dabei ein Fortschrittsfenster zeigt. Alle anderen
' Mitglieder (Ping ...) bleiben die von Microsoft.VisualBasic.Devices.Network.
Namespace My

    Partial Friend Class MyComputer
        Private _netzwerk As New Netzwerk

        Public Shadows ReadOnly Property Network() As Netzwerk
            Get
                Return _netzwerk
            End Get
        End Property
    End Class

    Friend Class Netzwerk
        Inherits Global.Microsoft.VisualBasic.Devices.Network

        Public Shadows Sub UploadFile(ByVal sourceFileName As String, ByVal address As String, ByVal userName As String, ByVal password As String, ByVal showUI As Boolean, ByVal connectionTimeout As Integer)
            Dim inhalt() As Byte = Global.System.IO.File.ReadAllBytes(sourceFileName)
            ' Unlike Microsoft.VisualBasic, whose UploadFile also takes HTTP addresses, this cast
            ' makes any address that is not FTP throw InvalidCastException.
            Dim anfrage = CType(Global.System.Net.WebRequest.Create(address), Global.System.Net.FtpWebRequest)
            anfrage.Method = Global.System.Net.WebRequestMethods.Ftp.UploadFile
            anfrage.Credentials = New Global.System.Net.NetworkCredential(userName, password)
            anfrage.Timeout = connectionTimeout
            Dim fenster As Global.System.Windows.Forms.Form = Nothing
            Dim balken As New Global.System.Windows.Forms.ProgressBar With {.Dock = Global.System.Windows.Forms.DockStyle.Bottom, .Maximum = Math.Max(inhalt.Length, 1)}
            If showUI Then
                ' This window has no Cancel button, unlike the framework's upload dialog, which
                ' offers one.
                fenster = New Global.System.Windows.Forms.Form With {.Text = "Hochladen", .Width = 420, .Height = 100}
                fenster.Controls.Add(New Global.System.Windows.Forms.Label With {.Text = sourceFileName & " nach " & address, .Dock = Global.System.Windows.Forms.DockStyle.Top})
                fenster.Controls.Add(balken)
                fenster.Show()
            End If
            Try
                Using strom = anfrage.GetRequestStream()
                    For teil = 0 To inhalt.Length - 1 Step 4096
                        strom.Write(inhalt, teil, Math.Min(4096, inhalt.Length - teil))
                        balken.Value = Math.Min(teil + 4096, inhalt.Length)
                        Global.System.Windows.Forms.Application.DoEvents()
                    Next
                End Using
                anfrage.GetResponse().Close()
            Finally
                If fenster IsNot Nothing Then fenster.Close()
            End Try
        End Sub
    End Class

End Namespace
