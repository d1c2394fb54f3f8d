Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ' Die drei Anlagen; Form1_Load legt ihre Arrays an.
    Public PV1 As New Anlagendaten
    Public PV2 As New Anlagendaten
    Public PV3 As New Anlagendaten

    Public kw() As Korrekturwerte ' Einträge aus Korrekturwerte.txt, ab Index 1
    Public kwAZ As Integer ' Anzahl der Einträge in kw()
    Public Anlage As Integer
    Public arguments() As String

    Public Class Anlagendaten
        Public Tagesertrag() As Double
        Public Monatsertrag() As Double
        Public MonatsertragVorjahr() As Double
        Public Minutenertrag() As Double
        Public PVLogNummer As Integer
        Public Anlagenleistung As Double
        Public Jahressollertrag As Double
    End Class

    Public Structure Korrekturwerte
        Public t As Integer
        Public m As Integer
        Public j As Integer
        Public a As String
        Public w As Double
    End Structure

    ' 003 hat keine Grafik und keine Tabelle: hier werden nur die Werte der Anlagen korrigiert.
    Private Sub Grafikaktualisierung()
        Datenkorrektur()
    End Sub

End Class
