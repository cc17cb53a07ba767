' Stand-in for the CipherLab CPT-8x00 collector: reads commands ending in CR on standard input and
' answers on standard output as the programs' serial code expects. socat puts it behind a
' pseudo-terminal linked as COM<n> (stubs/start.sh). It keeps its state while it runs: database
' records and date, documents (read at start from a file) and its own clock. DRUK-DB labels are
' appended to a file, the label printer's stand-in (NO-DRUK-DB when it cannot be written).
' Usage: mono Kolektor.exe <documents file> <labels file> [S/N] [program line]
Imports System.IO
Imports System.Text

Module Kolektor

    Private Wyjscie As Stream
    Private ReadOnly Kodowanie As New UTF8Encoding(False)

    Sub Main(ByVal Argumenty() As String)
        Dim PlikEtykiet As String = Argumenty(1)
        Dim NumerSeryjny As String = If(Argumenty.Length > 2, Argumenty(2), "KOL-0001")
        Dim Program As String = If(Argumenty.Length > 3, Argumenty(3), "PCM ver.2")
        Dim Dokumenty As New List(Of String)
        If File.Exists(Argumenty(0)) Then
            Dokumenty.AddRange(File.ReadAllLines(Argumenty(0)).Where(Function(l) l.Trim <> ""))
        End If
        Dim Rekordy As New SortedDictionary(Of String, String)
        Dim DataBazy As String = "2000-01-01 00:00:00"
        Dim Przesuniecie As TimeSpan = TimeSpan.Zero

        Wyjscie = Console.OpenStandardOutput()
        Dim Wejscie As Stream = Console.OpenStandardInput()
        Dim Bufor As New List(Of Byte)
        Do
            Dim Bajt As Integer = Wejscie.ReadByte()
            If Bajt < 0 Then Exit Do
            If Bajt = 10 Then Continue Do
            If Bajt <> 13 Then
                Bufor.Add(CByte(Bajt))
                Continue Do
            End If
            Dim Polecenie As String = Kodowanie.GetString(Bufor.ToArray())
            Bufor.Clear()
            Dim Dwukropek As Integer = Polecenie.IndexOf(":"c)
            Dim Nazwa As String = If(Dwukropek < 0, Polecenie, Polecenie.Substring(0, Dwukropek))
            Dim Dane As String = If(Dwukropek < 0, "", Polecenie.Substring(Dwukropek + 1))
            Dim Zegar As DateTime = Now + Przesuniecie
            Select Case Nazwa
                Case "STATUS"
                    Odpowiedz("S/N:" & NumerSeryjny, "Program:" & Program, "Records DB:" & Rekordy.Count,
                              "Transactions:" & Dokumenty.Count, "Free mem.:" & (16000000 - Rekordy.Values.Sum(Function(r) r.Length)),
                              "Date DB:" & DataBazy, "System date:" & Zegar.ToString("yyyy-MM-dd"),
                              "System time:" & Zegar.ToString("HH:mm:ss"), "OK-STATUS")
                Case "SEND-TRA"
                    Odpowiedz(Dokumenty.Select(Function(d, i) (i + 1) & ":" & d).Concat({"OK-SEND-TRA"}).ToArray())
                Case "CLEAR-TRA"
                    Dokumenty.Clear()
                    Odpowiedz("OK-CLEAR-TRA")
                Case "ADO-DB", "ADD-DB"
                    Dim Klucz As String = Dane.PadRight(13).Substring(0, 13)
                    Dim Nowy As Boolean = Not Rekordy.ContainsKey(Klucz)
                    Rekordy(Klucz) = Dane
                    Odpowiedz(If(Nowy, "OK-ADD-DB", "OK-UPD-DB"))
                Case "SEND-DB"
                    Odpowiedz(Rekordy.Values.Select(Function(r) "REC-DB:" & r).Concat({"OK-SEND-DB"}).ToArray())
                Case "CLEAR-DB"
                    Rekordy.Clear()
                    Odpowiedz("OK-CLEAR-DB")
                Case "DATE-DB"
                    DataBazy = Dane
                    Odpowiedz("OK-DATE-DB")
                Case "PROGRAM"
                    Odpowiedz("OK-PROGRAM")
                Case "BACKLIGHT"
                    Odpowiedz("OK-BACKLIGHT")
                Case "BEEP"
                    Odpowiedz("OK-BEEP")
                Case "DRUK-DB"
                    Try
                        File.AppendAllText(PlikEtykiet, Dane & vbLf, Kodowanie)
                        Odpowiedz("OK-DRUK-DB")
                    Catch ex As IOException
                        Odpowiedz("NO-DRUK-DB") ' the label printer (its file) cannot be reached
                    End Try
                Case "SYS-DATE"
                    Przesuniecie += DateTime.Parse(Dane).Date - Zegar.Date
                Case "SYS-TIME"
                    Przesuniecie += TimeSpan.Parse(Dane) - Zegar.TimeOfDay
                Case Else
                    Odpowiedz("ERR-UNKNOWN")
            End Select
        Loop
    End Sub

    Private Sub Odpowiedz(ByVal ParamArray Linie() As String)
        For Each Linia As String In Linie
            Dim Bajty() As Byte = Kodowanie.GetBytes(Linia & vbCr)
            Wyjscie.Write(Bajty, 0, Bajty.Length)
        Next
        Wyjscie.Flush()
    End Sub

End Module
