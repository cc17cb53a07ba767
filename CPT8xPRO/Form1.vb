' Imports the file, stream, serial-port, text-encoding and registry namespaces used by a form that
' does all of its work inside its Load handler and then closes the application. The handler reads
' settings from the current user's registry and makes sure the document folder has "nowe" and
' "stare" subfolders. It can then pull documents from a data collector over a serial port:
' StatusKolektora sends STATUS and fills IleTransakcji, Odbierz sends SEND-TRA, PrzetworzOdczyt
' writes one text file per document into "nowe", and KasujDokumenty sends CLEAR-TRA. Finally it
' converts one chosen text file into a fixed-width import file. UstawComa must configure
' SerialPortCom before every Open.
Imports System.IO
Imports System.Threading
Imports System.Threading.Thread
Imports System.IO.Ports
Imports System.Text
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.DateAndTime


Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Inserted into the registry key path built by OdczytParam, so changing this text moves every
    ''' setting to a different key.
    ''' </summary>
    Friend NazwaApl As String = "CPT-8x00 PRO - KC-Firma" 'Nazwa aplikacji dla rejestru
    ''' <summary>
    ''' After Load it always ends in a single "\", so "nowe", "stare" and file names are appended to
    ''' it directly, with no separator added.
    ''' </summary>
    Private Katalog As String 'Katalog na Inwentaryzacyjne PZ-ki i inventuryzacyjne inwentaryzacje

    ''' <summary>
    ''' Opened with FileMode.Create before the file dialog is shown, so an existing output file is
    ''' emptied even when the user later cancels.
    ''' </summary>
    Private StrumienKCFirma As System.IO.Stream = Nothing 'strumień do pliku z pozycjami dokumentów do zaimportowania do KC-Firmy
    ''' <summary>
    ''' Load overwrites this from the registry: only the exact text "Tak" gives True, so the True
    ''' here never takes effect. When True, Odbierz clears the collector after a good read without
    ''' asking.
    ''' </summary>
    Private KasujBezPytania As Boolean = True
    ''' <summary>
    ''' Stays -1 until StatusKolektora finds a "Transactions" line. Odbierz treats any value of 0 or
    ''' below, including this -1, as an empty collector.
    ''' </summary>
    Private IleTransakcji As Integer = -1

#Region " OBSŁUGA RS-232 "
    ''' <summary>
    ''' Every early exit and the normal end call Pozamykaj, so the form never remains open for
    ''' interaction. The order matters: configuration and folders first, then the optional collector
    ''' read into "nowe", and only then the conversion dialog that starts in "nowe".
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim NazwaPlikowejImportPZ As String
        Dim OpenFileDialogPlikImportPZ As OpenFileDialog

        Try
            ' Adding a space before Trim turns whatever the registry returns into a string before
            ' trimming. A missing setting yields an empty string, and the next line turns that
            ' into "\".
            Katalog = Trim(OdczytParam("Konfiguracja", "Katalog Plików") & " ")
            Katalog = Katalog & "\"
            ' Collapses the doubled separator when the configured path already ends in "\", e.g.
            ' "C:\Dane\" + "\" back to "C:\Dane\". The first character is kept, so a network path
            ' "\\serwer\Dane" keeps its leading "\\".
            Katalog = Mid(Katalog, 1, 1) & Mid(Katalog, 2).Replace("\\", "\")
            ' The comparison is case-sensitive, and the default "Nie" applies when the value is
            ' absent.
            If OdczytParam("Konfiguracja", "Kasuj bez pytania", "Nie") = "Tak" Then
                KasujBezPytania = True
            Else
                KasujBezPytania = False
            End If
        Catch ex As Exception
            MessageBox.Show("Wystąpił błąd podczas odczytu konfiguracji" & vbCrLf & "(" & ex.Message & ")", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Pozamykaj()
            Exit Sub
        End Try

        ' The base folder must already exist and is never created here; only its two subfolders
        ' are created when they are missing.
        If Not System.IO.Directory.Exists(Katalog) Then
            MessageBox.Show("Katalog dla plików z inwentaryzatora nie istnieje:" & vbCrLf & Katalog, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Pozamykaj()
            Exit Sub
        End If
        If Not System.IO.Directory.Exists(Katalog & "nowe") Then
            Try
                System.IO.Directory.CreateDirectory(Katalog & "nowe")
            Catch ex As Exception
                MessageBox.Show("Błąd przy tworzeniu katalogu " & Katalog & "nowe", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Pozamykaj()
                Exit Sub
            End Try
        End If
        If Not System.IO.Directory.Exists(Katalog & "stare") Then
            Try
                System.IO.Directory.CreateDirectory(Katalog & "stare")
            Catch ex As Exception
                MessageBox.Show("Błąd przy tworzeniu katalogu " & Katalog & "stare", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Pozamykaj()
                Exit Sub
            End Try
        End If

        ' No default is given, so a missing "Transmisyjny" value skips the collector step
        ' entirely.
        If OdczytParam("Konfiguracja", "Transmisyjny") = "Tak" Then
            Try
                ' If setting or opening the port throws, the catch asks the user to dock the
                ' collector and retries through Odbierz. Odbierz reopens the port itself through
                ' StatusKolektora.
                UstawComa()
                SerialPortCom.Open()
                ' Odbierz closes the port on every path it takes, so the port is not held open
                ' during the file dialog that follows.
                Odbierz()
            Catch ex As Exception
                If MessageBox.Show("Czy chcesz odczytać dane z kolektora?" & vbCrLf & vbCrLf & _
                        "Jeżeli tak to wciśnij klawisz 6 w głównym menu kolektora" & vbCrLf & _
                        "i umieść kolektor w doku komunikacyjnym.", "Komunikacja z kolektorem", _
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    Odbierz()
                End If
            End Try
        End If

        NazwaPlikowejImportPZ = "ir_read.txt"
        Try
            ' Command returns the raw command-line argument text. Only its first comma-separated
            ' item is used, and only when it ends in ".txt" (case-insensitive). An empty command
            ' line gives one empty item, so the default name is kept.
            Dim NazwyParamiety() As String = Command.Split(",")

            If NazwyParamiety(0).ToLower.EndsWith(".txt") Then NazwaPlikowejImportPZ = NazwyParamiety(0)
        Catch ex As Exception
            NazwaPlikowejImportPZ = "ir_read.txt"
        End Try
        ' A bare name such as "ir_read.txt" has no directory part and is placed next to the
        ' executable. A relative path such as "sub\out.txt" keeps its folder and resolves against
        ' the current directory.
        If Path.GetDirectoryName(NazwaPlikowejImportPZ) = "" Then NazwaPlikowejImportPZ = Application.StartupPath & "\" & NazwaPlikowejImportPZ
        Try
            ' FileShare.Read lets other programs read the output while it is being written. On
            ' failure the application exits before any file is chosen.
            StrumienKCFirma = System.IO.File.Open(NazwaPlikowejImportPZ, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Read)
        Catch ex As Exception
            MessageBox.Show("Błąd podczas otwarcia pliku " & NazwaPlikowejImportPZ & vbCrLf & "(" & ex.Message & ")", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Pozamykaj()
            Exit Sub
        End Try

        OpenFileDialogPlikImportPZ = New OpenFileDialog
        OpenFileDialogPlikImportPZ.Filter = "PZ-ki (PZ*.txt)|PZ*.txt|Inwentaryzacje (Inw.*.txt)|Inw.*.txt|Pliki tekstowe (*.txt)|*.txt|Wszystkie pliki (*.*)|*.*"
        ' FilterIndex is 1-based, so 3 preselects the "*.txt" entry rather than the PZ or
        ' inventory filters.
        OpenFileDialogPlikImportPZ.FilterIndex = 3
        ' Starts where PrzetworzOdczyt writes collector documents, so a file just read from the
        ' collector is shown first.
        OpenFileDialogPlikImportPZ.InitialDirectory = Katalog & "nowe"
        OpenFileDialogPlikImportPZ.Title = "Wybierz dokument do importu."

        ' On Cancel nothing is converted, and the output file stays at zero length before the
        ' application exits.
        If OpenFileDialogPlikImportPZ.ShowDialog() = DialogResult.OK Then
            Dim StrumienPlikuZPZtekstem As System.IO.Stream = Nothing
            Dim Bufor() As Byte
            Dim BuforTekst As String
            Dim WierszDoKCF As String
            Dim WierszeNapisyArr() As String
            Dim PolaWiersza() As String
            Dim NumerKodu As String
            Dim Ilosc As String
            Dim BajtyWiersza() As Byte
            Dim CntZn As Integer
            Dim BladPrzetwarzania As Boolean = False

            Try
                StrumienPlikuZPZtekstem = System.IO.File.Open(OpenFileDialogPlikImportPZ.FileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            Catch ex As Exception
                MessageBox.Show("Błąd podczas otwarcia pliku " & OpenFileDialogPlikImportPZ.FileName & vbCrLf & "(" & ex.Message & ")", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                ' Leaving the stream as Nothing routes control to the Else branch below, which
                ' only closes the output stream.
                StrumienPlikuZPZtekstem = Nothing
            End Try
            If Not StrumienPlikuZPZtekstem Is Nothing Then
                Try
                    ' The whole source file is read in 4096-byte chunks. Each chunk is decoded
                    ' with the system ANSI code page and appended to one string before any line is
                    ' parsed.
                    ReDim Bufor(4095)
                    BuforTekst = ""
                    WierszDoKCF = ""
                    CntZn = StrumienPlikuZPZtekstem.Read(Bufor, 0, Bufor.Length)
                    Do While CntZn > 0
                        BuforTekst = BuforTekst & System.Text.Encoding.Default.GetString(Bufor, 0, CntZn)
                        CntZn = StrumienPlikuZPZtekstem.Read(Bufor, 0, Bufor.Length)
                    Loop
                    ' Whichever character set this split uses, stray CR or LF characters can
                    ' remain, so both fields are stripped of them below.
                    WierszeNapisyArr = BuforTekst.Split(vbCrLf)
                    For Each Wiersz In WierszeNapisyArr
                        PolaWiersza = Wiersz.Split(",")
                        ' Blank lines and lines without a comma are skipped. Fields after the
                        ' second, for example a third comma-separated value, are ignored.
                        If PolaWiersza.Length >= 2 Then
                            NumerKodu = PolaWiersza(0).Replace(vbCr, "").Replace(vbLf, "")
                            Ilosc = PolaWiersza(1).Replace(vbCr, "").Replace(vbLf, "")
                            ' These limits match the fixed widths used when the line is built.
                            ' They also keep the StrDup padding counts from going negative, which
                            ' would throw and abort the rest of the file.
                            If NumerKodu.Length > 13 Then
                                MessageBox.Show("Wystąpił kod dłuższy niż 13 znaków i zostanie pominięty." & vbCrLf & "Kod: " & NumerKodu & vbCrLf & "Ilość: " & Ilosc, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Else
                                If Ilosc.Length > 5 Then
                                    MessageBox.Show("Wystąpiła pozycja z ilością dłuższą niż 5 znaków i zostanie pominięta." & vbCrLf & "Kod: " & NumerKodu & vbCrLf & "Ilość: " & Ilosc, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Else
                                    ' Fixed layout: 16 spaces, comma, code padded to 13, comma,
                                    ' quantity padded to 5, comma, 5 spaces, CRLF. For example,
                                    ' code "5901234123457" with quantity "12" gives 16 spaces +
                                    ' ",5901234123457,12   ,     ". That is 42 characters before
                                    ' CRLF on every line.
                                    WierszDoKCF = StrDup(16, " ") & "," & NumerKodu & StrDup(13 - Len(NumerKodu), " ") & "," & Ilosc & StrDup(5 - Len(Ilosc), " ") & "," & StrDup(5, " ") & vbCrLf
                                    BajtyWiersza = System.Text.Encoding.Default.GetBytes(WierszDoKCF)
                                    StrumienKCFirma.Write(BajtyWiersza, 0, BajtyWiersza.Length)
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                    MessageBox.Show("Błąd podczas przetwarzania pliku." & vbCrLf & "(" & ex.Message & ")", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    ' Set only when parsing or writing throws. Lines written before the error stay
                    ' in the output, but the source file is then not moved.
                    BladPrzetwarzania = True
                End Try
                StrumienPlikuZPZtekstem.Close()

                ' The source stream is closed before the move below. A short pause and a pass
                ' through pending window messages separate the close from the move.
                Threading.Thread.Sleep(50)
                System.Windows.Forms.Application.DoEvents()
                Threading.Thread.Sleep(50)

                Try
                    ' Moving the file to "stare" keeps it out of the default dialog folder, so it
                    ' is not picked again. If the move fails, for example when a same-named file
                    ' is already in "stare", or the conversion failed, it stays in "nowe".
                    If Not BladPrzetwarzania Then System.IO.File.Move(OpenFileDialogPlikImportPZ.FileName, Katalog & "stare\" & Path.GetFileName(OpenFileDialogPlikImportPZ.FileName))
                Catch ex As Exception
                    MessageBox.Show("Błąd podczas przenoszenia pliku do katalogu 'stare'." & vbCrLf & "(" & ex.Message & ")", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                End Try
            Else
                Try
                    If Not StrumienKCFirma Is Nothing Then StrumienKCFirma.Close()
                Catch ex As Exception
                End Try
                Try
                    If Not StrumienPlikuZPZtekstem Is Nothing Then StrumienPlikuZPZtekstem.Close()
                Catch ex As Exception
                End Try
            End If
        End If
        Try
            ' Closes the output on every path that reaches here. Errors are ignored because the
            ' Else branch above may already have closed it.
            StrumienKCFirma.Close()
        Catch ex As Exception
        End Try
        Pozamykaj()
    End Sub

    ''' <summary>
    ''' Closes the port if it is open, then ends the message loop. Called from Load, it makes the
    ''' application exit before the form is used.
    ''' </summary>
    Private Sub Pozamykaj()
        Try
            If SerialPortCom.IsOpen Then SerialPortCom.Close()
        Catch ex As Exception
        End Try
        Application.Exit()
    End Sub

    ''' <summary>
    ''' The collector must first answer STATUS, which also refreshes IleTransakcji. Only then is
    ''' SEND-TRA sent and the reply collected. The reply is cleared from the collector only after
    ''' PrzetworzOdczyt accepts it, so a rejected read leaves the data on the device for another
    ''' attempt.
    ''' </summary>
    Private Sub Odbierz()
        If StatusKolektora() Then
            If IleTransakcji <= 0 Then
                MessageBox.Show("Brak dokumentów do odczytu w pamięci kolektora.", "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                Try
                    If Not SerialPortCom.IsOpen Then
                        UstawComa()
                        SerialPortCom.Open()
                    End If
                    Dim DaneWy As Byte() = System.Text.Encoding.Default.GetBytes("SEND-TRA" & vbCr)
                    SerialPortCom.Write(DaneWy, 0, DaneWy.Length)
                    Dim BuforCalosc = ""
                    Dim Licznik As Integer = 0
                    Dim Odczytano As Boolean = False
                    ' Licznik counts consecutive 10 ms polls with no data and is reset whenever
                    ' bytes arrive. The wait therefore ends after about one second of silence, not
                    ' after one second in total.
                    While Licznik < 100
                        While SerialPortCom.BytesToRead > 0
                            BuforCalosc = BuforCalosc & SerialPortCom.ReadExisting
                            Licznik = 0
                        End While
                        ' The whole accumulated text is searched on each pass, so a marker split
                        ' across two reads is still found.
                        If BuforCalosc.IndexOf("OK-SEND-TRA") >= 0 Then
                            Odczytano = True
                            Exit While
                        End If
                        Threading.Thread.Sleep(10)
                        Licznik = Licznik + 1
                    End While
                    If Odczytano Then
                        ' False means a numbering gap or a parse error. Files already written to
                        ' "nowe" remain, but the collector is not cleared.
                        If PrzetworzOdczyt(BuforCalosc) Then
                            If KasujBezPytania Then
                                KasujDokumenty(False)
                            Else
                                If MessageBox.Show("Dane zostały odczytane z kolektora i zapisane na dysku." & vbCrLf & _
                                    "Czy usunąć te dane z pamięci kolektora?", "Uwaga", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                    KasujDokumenty(False)
                                End If
                            End If
                            ' Called again so IleTransakcji reflects the state after clearing. It
                            ' can show the clock prompt a second time.
                            StatusKolektora()
                        Else
                            MessageBox.Show("W odczytanych danych występują błędy. Proszę ponowić odczyt.", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    Else
                        MessageBox.Show("Brak komunikacji z kolektorem", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                Catch ex As Exception
                    MessageBox.Show("Błąd otwarcia portu" & vbCrLf & ex.Message, "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            End If
        End If
        If SerialPortCom.IsOpen Then SerialPortCom.Close()
    End Sub

    ''' <summary>
    ''' Picks port number and baud rate by the configured device. A missing or unrecognised device
    ''' value falls through to the last branch, with COM7 by default. BaudRate receives the registry
    ''' text converted to a number, so non-numeric text throws inside the caller's Try.
    ''' </summary>
    Private Sub UstawComa()
        SerialPortCom.Encoding = System.Text.Encoding.Default
        If OdczytParam("Konfiguracja", "Domyślne urządzenie/port") = "8300 RS-232" Then
            SerialPortCom.PortName = "COM" & OdczytParam("Konfiguracja", "Numer portu Com dla 8300 RS-232", "1")
            SerialPortCom.BaudRate = OdczytParam("Konfiguracja", "Prędkość portu Com dla 8300 RS-232", "115200")
        ElseIf OdczytParam("Konfiguracja", "Domyślne urządzenie/port") = "8300 DOK-IR" Then
            SerialPortCom.PortName = "COM" & OdczytParam("Konfiguracja", "Numer portu Com dla 8300 DOK-IR", "3")
            SerialPortCom.BaudRate = OdczytParam("Konfiguracja", "Prędkość portu Com dla 8300 DOK-IR", "38400")
        ElseIf OdczytParam("Konfiguracja", "Domyślne urządzenie/port") = "8400 Bluetooth" Then
            SerialPortCom.PortName = "COM" & OdczytParam("Konfiguracja", "Numer portu Com dla 8400 Bluetooth", "5")
            SerialPortCom.BaudRate = OdczytParam("Konfiguracja", "Prędkość portu Com dla 8400 Bluetooth", "115200")
        Else
            SerialPortCom.PortName = "COM" & OdczytParam("Konfiguracja", "Numer portu Com dla 8400 VCOM", "7")
            SerialPortCom.BaudRate = OdczytParam("Konfiguracja", "Prędkość portu Com dla 8400 VCOM", "115200")
        End If
    End Sub

    ''' <summary>
    ''' WyswietlajKomunikaty controls only the success message; failure messages are always shown.
    ''' Both callers pass False.
    ''' </summary>
    Private Sub KasujDokumenty(ByVal WyswietlajKomunikaty As Boolean)
        Try
            If Not SerialPortCom.IsOpen Then
                UstawComa()
                SerialPortCom.Open()
            End If
            Dim DaneWy As Byte() = System.Text.Encoding.Default.GetBytes("CLEAR-TRA" & vbCr)
            SerialPortCom.Write(DaneWy, 0, DaneWy.Length)
            Dim BuforCalosc = ""
            Dim Licznik As Integer = 0
            Dim Odczytano As Boolean = False
            ' Unlike Odbierz, the counter is never reset when data arrives, so the wait for
            ' "OK-CLEAR-TRA" is capped at about 100 polls of 10 ms each.
            While Licznik < 100
                While SerialPortCom.BytesToRead > 0
                    BuforCalosc = BuforCalosc & SerialPortCom.ReadExisting
                End While
                If BuforCalosc.IndexOf("OK-CLEAR-TRA") >= 0 Then
                    Odczytano = True
                    Exit While
                End If
                Threading.Thread.Sleep(10)
                Licznik = Licznik + 1
            End While
            If Odczytano Then
                ' Re-reads the status so IleTransakcji matches the cleared collector.
                StatusKolektora()
                If WyswietlajKomunikaty Then MessageBox.Show("Kasowanie zakończone powodzeniem", "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Brak komunikacji z kolektorem", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            MessageBox.Show("Błąd otwarcia portu" & vbCrLf & ex.Message, "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    'Przygotowuje listy do zapisania do plików i poddaje je do obróbki
    'Format odpowiedzi:
    '0: OK-SEND-TRA
    '1:DOK|Inwentaryzacja|TT|12
    '2:POZ|01234567890123|100
    '3:POZ|01234567890198|11
    '4:DOK|Własny dok.|TT|127
    '5:POZ|01234567890123|100,00/ 01234567890198|11
    '6:DOK|PZ|AP-M8N|130
    '7:POZ|01234567890123|100,00/ 01234567890198|11
    '8:POZ|01234567890123|100,00/ 01234567890198|11
    '9:POZ|01234567890123|100,00/ 01234567890198|11
    '! ostania tablica ma zawsze zwrot pusta!: ""

    Public Function PrzetworzOdczyt(ByVal Tresc As String) As Boolean
        ' Works in two passes over the same CR-separated lines. The first pass only checks that
        ' the line numbers before the first ":" run 1, 2, 3… with no gap. The second pass, reached
        ' only if the first passes, writes the files. For example, lines numbered 1, 2, 4 fail at
        ' the third line (3 ≠ 4), and nothing is written.
        Dim Tablica() As String
        Dim TresciArr() As String

        PrzetworzOdczyt = True ' zakładam że wszystko jest w porządku (?)

        Tablica = Tresc.Split(vbCr)
        Try
            Dim i As Integer = 0
            Dim Separator() As Char = {":"c}
            For Each Z In Tablica
                If Z <> "OK-SEND-TRA" And Z <> "" Then
                    TresciArr = Z.Split(Separator, 2)
                    i = i + 1
                    ' A non-numeric prefix makes CInt throw. The catch below turns that into False
                    ' as well.
                    If i <> CInt(TresciArr(0)) Then
                        PrzetworzOdczyt = False
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            PrzetworzOdczyt = False
        End Try

        If PrzetworzOdczyt Then
            Dim FS As System.IO.FileStream = Nothing
            Dim JestPlik As Boolean = False 'Jest plik PZ lub Inw.
            Dim Bajty() As Byte
            Dim ListaPOZ() As String
            Dim ListaROZP() As String
            Dim IleDOK As Integer = 0
            Dim IleWierszy As Integer = 0

            Try
                Dim Separator() As Char = {":"c}
                For Each Z In Tablica
                    If Z <> "OK-SEND-TRA" And Z <> "" Then
                        ListaROZP = Z.Split(Separator, 2)
                        ListaPOZ = ListaROZP(1).Split("|")
                        ' A DOK record needs at least four "|" fields. For example,
                        ' "6:DOK|PZ|AP-M8N|130" becomes Katalog & "nowe\PZ AP-M8N 130.txt". The
                        ' previous document's file is closed first, so each DOK gets its own file.
                        If ListaPOZ.Length > 3 AndAlso ListaPOZ(0) = "DOK" Then
                            If JestPlik Then
                                JestPlik = False
                                FS.Close()
                            End If
                            Dim NazwaPlikPZw As String

                            IleDOK = IleDOK + 1
                            Select Case ListaPOZ(1)
                                Case "Inwentaryzacja", "Inwent.", "Inwent"
                                    NazwaPlikPZw = Katalog & "nowe\" & "Inw. " & NazPliku(ListaPOZ(2).Trim) & " " & NazPliku(ListaPOZ(3)) & ".txt"
                                Case "PZ"
                                    NazwaPlikPZw = Katalog & "nowe\" & "PZ " & NazPliku(ListaPOZ(2).Trim) & " " & NazPliku(ListaPOZ(3)) & ".txt"
                                Case "Własny dok.", "Własny", "Wlasny"
                                    NazwaPlikPZw = Katalog & "nowe\" & NazPliku(ListaPOZ(2).Trim) & " " & NazPliku(ListaPOZ(3)) & ".txt"
                                Case Else
                                    ' For an unknown document type the previous file is already
                                    ' closed and JestPlik is False. The POZ lines that follow are
                                    ' therefore skipped until the next recognised DOK.
                                    Continue For
                            End Select
                            ' Changes the name so that an existing file in "nowe" is never
                            ' overwritten.
                            SprawdzNazwePliku(NazwaPlikPZw)
                            FS = System.IO.File.Open(NazwaPlikPZw, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Read)
                            JestPlik = True
                        ElseIf ListaPOZ.Length > 2 AndAlso ListaPOZ(0) = "POZ" Then
                            IleWierszy = IleWierszy + 1
                            If JestPlik Then
                                ' Only the second and third "|" fields are written, as
                                ' "code,quantity". For "POZ|01234567890123|100,00/
                                ' 01234567890198|11", the text after the comma in the quantity
                                ' field stays in the line, and the trailing "11" is dropped.
                                Bajty = System.Text.Encoding.Default.GetBytes(ListaPOZ(1) & "," & ListaPOZ(2) & vbCrLf)
                                FS.Write(Bajty, 0, Bajty.Length)
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
                ' Files completed before the error stay on disk. The file still open is closed
                ' just below.
                PrzetworzOdczyt = False
            End Try

            If JestPlik Then
                JestPlik = False
                FS.Close()
            End If
        End If

    End Function

    ''' <summary>
    ''' Swaps characters that Windows forbids in file names for similar allowed ones. For example,
    ''' "A/B:1" becomes "A-B;1". A "|" cannot reach here because the fields were already split on
    ''' it.
    ''' </summary>
    Function NazPliku(ByVal Nazwa As String) As String
        'Usunięcie ze "zbyt" znaków.
        Return Nazwa.Replace("\", "_").Replace("/", "-").Replace(":", ";").Replace("*", "#").Replace("?", "_").Replace("""", "'").Replace("<", "{").Replace(">", "}")
    End Function

    ''' <summary>
    ''' Works ByRef and changes the caller's variable only when the name is taken. For example, if
    ''' "PZ X 1.txt" exists it tries "PZ X 1 - kopia 1.txt", then "- kopia 2", and so on until a
    ''' free name is found.
    ''' </summary>
    Private Sub SprawdzNazwePliku(ByRef NazwaPliku As String)
        If System.IO.File.Exists(NazwaPliku) Then
            Dim Numer = 1
            Dim NowaNazwa As String
            Dim Ext As String
            Dim Kat As String
            Dim Naz As String

            Ext = Path.GetExtension(NazwaPliku)
            Naz = Path.GetFileNameWithoutExtension(NazwaPliku)
            Kat = Path.GetDirectoryName(NazwaPliku)
            NowaNazwa = Kat & "\" & Naz & " - kopia " & Numer & Ext
            Do While System.IO.File.Exists(NowaNazwa)
                Numer = Numer + 1 ' Przyjmij następną liczbę.
                NowaNazwa = Kat & "\" & Naz & " - kopia " & Numer & Ext
            Loop
            NazwaPliku = NowaNazwa
        End If
    End Sub


#End Region

#Region " Odczyt paramów z rejestru "

    ''' <summary>
    ''' Opens the key read-only under HKEY_CURRENT_USER\SOFTWARE, with NazwaApl and Grupa in the
    ''' path. A missing key or a missing value both return WartoscDomyslna. Any other error is
    ''' rethrown to the caller, and Load's configuration Try turns it into a message and exit.
    ''' </summary>
    Friend Function OdczytParam(ByVal Grupa As String, ByVal NazwaParam As String, Optional ByVal WartoscDomyslna As String = "") As String
        Try
            Dim Klucz As RegistryKey
            Klucz = Registry.CurrentUser.OpenSubKey("SOFTWARE\\PELRIMEX\\" & NazwaApl & "\\" & Grupa, False)

            If Klucz Is Nothing Then
                OdczytParam = WartoscDomyslna
            Else
                OdczytParam = Klucz.GetValue(NazwaParam, WartoscDomyslna)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Opens the port if needed and sends STATUS. The result is True only when "OK-STATUS" arrives
    ''' within about one second in total and the "Program" line contains one of three accepted
    ''' version texts. As side effects it sets IleTransakcji and may offer to set the collector's
    ''' clock.
    ''' </summary>
    Private Function StatusKolektora() As Boolean
        'Zwraca true jeżeli udało się połączyć z kolektorem
        StatusKolektora = False
        Try
            If Not SerialPortCom.IsOpen Then
                UstawComa()
                SerialPortCom.Open()
            End If
            Dim DaneWy As Byte() = System.Text.Encoding.Default.GetBytes("STATUS" & vbCr)
            SerialPortCom.Write(DaneWy, 0, DaneWy.Length)
            Dim BuforCalosc = ""
            Dim Licznik As Integer = 0
            While Licznik < 100
                While SerialPortCom.BytesToRead > 0
                    BuforCalosc = BuforCalosc & SerialPortCom.ReadExisting
                End While
                If BuforCalosc.IndexOf("OK-STATUS") >= 0 Then
                    StatusKolektora = True
                    Exit While
                End If
                Threading.Thread.Sleep(10)
                Licznik = Licznik + 1
            End While
            If Not StatusKolektora Then
                MessageBox.Show("Brak komunikacji z kolektorem", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Function
            End If
            Dim Odpowiedz As String() = BuforCalosc.Split(vbCr)
            Dim Odpowiedz2 As String()
            Dim Wersja As String = ""
            Dim ZnacznikCzasu As DateTime
            Dim DataSystemowa As String = ""
            Dim CzasSystemowy As String = ""
            Dim SeryjnyNum As String = "---"
            Dim Separator() As Char = {":"c}

            For Each Z In Odpowiedz
                Try
                    ' Splitting at the first ":" only keeps values such as "12:30:00" whole. The
                    ' per-line Try skips lines that fail, for example a non-numeric "Transactions"
                    ' value.
                    Odpowiedz2 = Z.Split(Separator, 2)
                    If Odpowiedz2(0) = "S/N" Then
                        SeryjnyNum = Odpowiedz2(1)
                    ElseIf Odpowiedz2(0) = "Program" Then
                        Wersja = Odpowiedz2(1)
                    ElseIf Odpowiedz2(0) = "Transactions" Then
                        IleTransakcji = Odpowiedz2(1)
                    ElseIf Odpowiedz2(0) = "System date" Then
                        DataSystemowa = Odpowiedz2(1)
                    ElseIf Odpowiedz2(0) = "System time" Then
                        CzasSystemowy = Odpowiedz2(1)
                    End If
                Catch ex As Exception
                End Try
            Next
            If Wersja = "" Then
                MessageBox.Show("Nie rozponano wersji oprogramowania w kolektorze", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                StatusKolektora = False
                Exit Function
            End If
            If Wersja.IndexOf("PCM ver.2") = -1 And Wersja.IndexOf("EtDruk ver.2") = -1 And Wersja.IndexOf("EtDruk ver.3") = -1 Then
                MessageBox.Show("Nieobsługiwana wersja oprogramowania w kolektorze", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                StatusKolektora = False
                Exit Function
            End If
            ' If parsing fails, ZnacznikCzasu keeps DateTime.MinValue, which falls outside the
            ' window below, so the user is asked to set the clock.
            DateTime.TryParse(DataSystemowa & " " & CzasSystemowy, ZnacznikCzasu)
            ' Any difference greater than two minutes in either direction triggers the prompt.
            If ZnacznikCzasu < Now.AddMinutes(-2) Or ZnacznikCzasu > Now.AddMinutes(2) Then
                If MessageBox.Show("Czas systemowy kolektora różni się od czasu w komputerze." & vbCrLf & "Czy zaktualizować czas w kolektorze?", "Uwaga", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                    ' Date and time are sent as two separate commands, with a one-second pause
                    ' after each. No reply is read for either.
                    DaneWy = System.Text.Encoding.Default.GetBytes("SYS-DATE:" & Now.ToString("yyyy-MM-dd") & vbCr)
                    SerialPortCom.Write(DaneWy, 0, DaneWy.Length)
                    Threading.Thread.Sleep(1000)
                    DaneWy = System.Text.Encoding.Default.GetBytes("SYS-TIME:" & Now.ToString("HH:mm:ss") & vbCr)
                    SerialPortCom.Write(DaneWy, 0, DaneWy.Length)
                    Threading.Thread.Sleep(1000)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Błąd otwarcia portu" & vbCrLf & ex.Message, "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Function

End Class
