' Sends goods records from an ODBC database opened through ADODB to a collector device on a serial
' port, and stores or restores a grid's column layout through the VB per-application settings.
' Wyslij counts the rows of the query from DajSQL and builds one fixed-width text record per row
' with Txt, Num and Num3. It keeps a DataTable copy keyed by EAN so that unchanged records are
' skipped. Records go out one at a time, and each new record waits for the device's reply to the
' one before it. After the data, Wyslij saves the copy, sends a few closing commands and reports
' how many goods were added and updated.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Text
Imports System.IO
Imports Microsoft.Win32
Imports System.IO.Ports
Imports ADODB
Partial Public Class FormWeWy
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stores each column's width, display index and visibility in three setting sections. The key
    ''' is the window name plus the column name, so the same grid shown in two windows keeps two
    ''' separate layouts. OdczytajTabele reads these same keys back.
    ''' </summary>
    Private Sub ZapiszTabele(ByRef Tabela As System.Windows.Forms.DataGridView, ByVal Okno As String)
        For Each Kolumna As DataGridViewColumn In Tabela.Columns
            SaveSetting(NazwaApl, "Szerokość kolumn", Okno & "_" & Kolumna.Name, CStr(Kolumna.Width))
            SaveSetting(NazwaApl, "Kolejnosc kolumn", Okno & "_" & Kolumna.Name, CStr(Kolumna.DisplayIndex))
            SaveSetting(NazwaApl, "Widoczność kolumn", Okno & "_" & Kolumna.Name, CStr(Kolumna.Visible))
        Next
    End Sub
    ''' <summary>
    ''' A missing key returns the empty default and leaves that property unchanged. A value that
    ''' fails to convert, or that the grid rejects, raises an exception that is swallowed, so one
    ''' bad entry does not stop the other columns from being restored.
    ''' </summary>
    Private Sub OdczytajTabele(ByRef Tabela As System.Windows.Forms.DataGridView, ByVal Okno As String)
        Dim Szer As String
        Dim Kolej As String
        Dim Widocz As String

        For Each Kolumna As DataGridViewColumn In Tabela.Columns
            Szer = GetSetting(NazwaApl, "Szerokość kolumn", Okno & "_" & Kolumna.Name, "")
            Kolej = GetSetting(NazwaApl, "Kolejnosc kolumn", Okno & "_" & Kolumna.Name, "")
            Widocz = GetSetting(NazwaApl, "Widoczność kolumn", Okno & "_" & Kolumna.Name, "")
            If Not Szer = "" Then
                Try
                    Kolumna.Width = CInt(Szer)
                Catch ex As Exception
                End Try
            End If
            If Not Kolej = "" Then
                Try
                    ' Display indexes are applied one column at a time, and setting one makes the
                    ' grid shift the others. The final order can therefore depend on the order in
                    ' which the columns are visited.
                    Kolumna.DisplayIndex = CInt(Kolej)
                Catch ex As Exception
                End Try
            End If
            If Not Widocz = "" Then
                Try
                    Kolumna.Visible = CBool(Widocz)
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Gives two decimals with a dot as the separator in any culture. For example, 12.5 gives
    ''' "12.50" even where the culture would write "12,50".
    ''' </summary>
    Private Function Num(ByVal Liczba As Decimal) As String
        Num = Liczba.ToString("0.00").Replace(",", ".")
    End Function
    ''' <summary>
    ''' Same as Num but with three decimals, so 2.5 gives "2.500".
    ''' </summary>
    Private Function Num3(ByVal Liczba As Decimal) As String
        Num3 = Liczba.ToString("0.000").Replace(",", ".")
    End Function
    ''' <summary>
    ''' The formatted number is padded with spaces and cut to Dlugosc characters, so a value wider
    ''' than the field loses its rightmost characters. For example, Num(1234.5, 6) turns "1234.50"
    ''' into "1234.5".
    ''' </summary>
    Private Function Num(ByVal Liczba As Decimal, ByVal Dlugosc As Integer) As String
        Num = Mid(Liczba.ToString("0.00").Replace(",", ".").Replace(vbTab, " ").Replace(vbCr, " ").Replace(vbLf, " ").Replace("  ", " ").Replace("  ", " ").Trim & StrDup(Dlugosc, " "), 1, Dlugosc)
    End Function
    ''' <summary>
    ''' Fixed-width three-decimal form. For example, Num3(2, 8) gives "2.000" followed by three
    ''' spaces.
    ''' </summary>
    Private Function Num3(ByVal Liczba As Decimal, ByVal Dlugosc As Integer) As String
        Num3 = Mid(Liczba.ToString("0.000").Replace(",", ".").Replace(vbTab, " ").Replace(vbCr, " ").Replace(vbLf, " ").Replace("  ", " ").Replace("  ", " ").Trim & StrDup(Dlugosc, " "), 1, Dlugosc)
    End Function
    Private Function Txt(ByVal Tresc As String, ByVal Dlugosc As Integer) As String
        ' Tabs, CR and LF become spaces because a CR ends a record on the wire. The two passes
        ' collapse runs of up to four spaces into one. The result is padded and cut to exactly
        ' Dlugosc characters, e.g. Txt("Ab" & vbTab & "c", 6) gives "Ab c  ".
        Txt = Mid(Tresc.Replace(vbTab, " ").Replace(vbCr, " ").Replace(vbLf, " ").Replace("  ", " ").Replace("  ", " ").Trim & StrDup(Dlugosc, " "), 1, Dlugosc)
    End Function

    ''' <summary>
    ''' Wszystko sends every row the query returns. Zmiany first loads the earlier copy so that rows
    ''' whose record text has not changed are not sent. The buttons are blocked at the start. A
    ''' failed connection unblocks them directly, and every later exit goes through Pozamykaj.
    ''' </summary>
    Private Sub Wyslij(ByVal TypTransm As TypTransmisji)
        BlokujBut()
        Dim Polaczenie As New ADODB.Connection
        Dim SQL As String
        Dim SQLKonc As String
        Dim DataTransm As DateTime
        Try
            LblRodzajTransm.Text = "Nawiązywanie połączenia z bazą"
            ProgressBar1.Style = ProgressBarStyle.Marquee
            Application.DoEvents()
            ' Opening the database may take 3 seconds at most, and each query 20 seconds.
            Polaczenie.ConnectionTimeout = 3
            Polaczenie.CommandTimeout = 20
            ' The connection string is built from BazaDanych, Uzytkow and Haslo. If Open throws,
            ' the handler below shows the message and unblocks the buttons before the serial port
            ' is touched.
            Polaczenie.Open("Driver={Microsoft Access Driver (*.mdb)};Dbq=" & BazaDanych & ";Uid=" & Uzytkow & ";Pwd=" & Haslo & ";")
            If Polaczenie Is Nothing Then
                OdBlokujBut()
                LblRodzajTransm.Text = ""
                ProgressBar1.Style = ProgressBarStyle.Blocks
                Exit Sub
            Else
                LblRodzajTransm.Text = ""
                ProgressBar1.Style = ProgressBarStyle.Blocks
            End If
        Catch ex As Exception
            MessageBox.Show("Wystąpił błąd podczas wysyłania danych z bazy do kolektora" & vbCrLf & "(" & ex.Message & ")", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            OdBlokujBut()
            LblRodzajTransm.Text = ""
            ProgressBar1.Style = ProgressBarStyle.Blocks
            Exit Sub
        End Try

        Application.DoEvents()

        ' When StatusKolektora returns False, the send stops at Koniec without reading any goods.
        If Not StatusKolektora() Then GoTo Koniec

        LblRodzajTransm.Text = "Przygotowanie danych do wysłania"
        ProgressBar1.Style = ProgressBarStyle.Marquee
        Application.DoEvents()

        ' For a full send to a collector whose label shows a nonzero count, the user may clear the
        ' device first by calling KasujBaze(False).
        If TypTransm = TypTransmisji.Wszystko Then
            If LblIleTowarow.Text <> "0" Then
                If MessageBox.Show("Wybrano wysłanie wszystkich" & IIf(WysylajTylkoAktywne, " aktywnych", "") & " towarów, a w kolektorze znajdują się już jakieś towary." & vbCrLf & _
                "Czy chcesz usunąć z kolektora dotychczasowe towary, aby transmisja była szybsza?", _
                "Uwaga", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Call KasujBaze(False)
                End If
            End If
        End If

        Try
            Dim Zapy As ADODB.Recordset = New ADODB.Recordset
            ProgressBar1.Value = 0
            SQL = DajSQL()
            ' The same query is wrapped in a count so that the progress bar maximum and the "n /
            ' total" label match the rows the loop will read. For example, if the query yields 250
            ' rows, the bar runs from 0 to 250.
            SQLKonc = "SELECT COUNT(*) AS Ile " & vbCrLf & "FROM (" & vbCrLf & SQL & ")"
            ' The time is taken before any data is read. Later it is sent as the device's database
            ' date and saved with the copy.
            DataTransm = Now
            Zapy.Open(SQLKonc, Polaczenie)
            Dim WszystkichTowarow As Integer = CInt(Zapy.Fields(0).Value)
            Zapy.Close()

            Application.DoEvents()

            ' SprawdzIlosc is given the total. When it returns True the user is asked, and
            ' answering No ends the send through Pozamykaj before anything is written to the port.
            If SprawdzIlosc(WszystkichTowarow) Then
                If MessageBox.Show("Wybrana konfiguracja może doprowadzić do przepełnienia pamięci kolektora." & vbCrLf & "Czy chcesz kontynuować", "Uwaga", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then
                    Call Pozamykaj()
                    Exit Sub
                End If
            End If

            ' Maps each EAN to its record text without the 7-character command prefix. The primary
            ' key on EAN lets Rows.Find return the previous record. A row is added only when Find
            ' returns nothing, so a duplicate key is never added.
            Dim BazaKol As New System.Data.DataTable
            BazaKol.Columns.Add("EAN", GetType(String))
            BazaKol.Columns.Add("Rekord", GetType(String))
            BazaKol.PrimaryKey = New DataColumn() {BazaKol.Columns(0)}

            ' A change-only send to a collector whose label shows zero goods becomes a full send.
            ' Otherwise the copy is loaded from the per-serial-number file in the user's
            ' application data folder when that file exists, and from the collector when it does
            ' not.
            If TypTransm = TypTransmisji.Zmiany Then
                If LblIleTowarow.Text = "0" Then
                    TypTransm = TypTransmisji.Wszystko
                Else
                    LblRodzajTransm.Text = "Sprawdzenie kopii bazy kolektora"
                    ProgressBar1.Style = ProgressBarStyle.Marquee
                    Application.DoEvents()
                    If System.IO.File.Exists(System.Windows.Forms.Application.UserAppDataPath & "\Baza " & LblNumerSeryjny.Text & ".txt") Then
                        Call PobierzBazeZPliku(BazaKol)
                    Else
                        Call PobierzBazeZKolektora(BazaKol)
                    End If
                End If
            End If

            LblRodzajTransm.Text = "Sprawdzenie kopii bazy kolektora"
            ProgressBar1.Style = ProgressBarStyle.Blocks
            ProgressBar1.Maximum = WszystkichTowarow
            Application.DoEvents()

            ' The full query is opened again for reading. An empty result shows a message and ends
            ' through Pozamykaj.
            Zapy.Open(SQL, Polaczenie)
            If Zapy.EOF Then
                MessageBox.Show("Brak danych do wysłania", "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Call Pozamykaj()
                Exit Sub
            End If

            Dim LiczbaDodanych As Integer = 0
            Dim LiczbaZaktual As Integer = 0
            Dim LiczbaBledow As Integer = 0
            ' Przerwij is reset here so that a stop left over from an earlier send does not end
            ' this one at once.
            Przerwij = False

            Try
                ' The port is configured and opened only when it is not already open. A failure
                ' only shows a message, and the send goes on.
                If Not SerialPortCom.IsOpen Then
                    UstawComa()
                    SerialPortCom.Open()
                End If
            Catch ex As Exception
                MessageBox.Show("Błąd otwarcia portu" & vbCrLf & ex.Message, "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

            Dim EAN, Nazwa As String
            Dim cenaD, cenaZ As Decimal
            Dim Przel As Decimal
            Dim Stan As String
            Dim StanAktualna As Decimal
            Dim VAT, JM, CKU As String
            Dim DataModyf As String
            Dim Producent As String
            Dim JM2 As String
            Dim Rekord As String
            Dim Wybrany As String

            Dim LiczbaWyslanychRekordow As Integer = 0
            Dim WRekordzieAkt As DataRow = Nothing
            Dim Aktualizacja As Boolean = True
            Dim PierwsWyslany As Boolean = False

            ' Przerwij is set by a device error reply and ends the loop after the current row (or
            ' by answering No below, which leaves at once).
            Do Until Zapy.EOF Or Przerwij = True
                ' Appending a space and trimming always yields a plain string, and that string is
                ' used as the key for the copy.
                EAN = Trim(Zapy.Fields.Item("ean").Value & " ")
                Nazwa = Zapy.Fields.Item("nazwa").Value & " "
                cenaD = Zapy.Fields.Item("cena_det").Value
                cenaZ = Zapy.Fields.Item("cena_zak").Value
                StanAktualna = Zapy.Fields.Item("stan_mag").Value
                ' Stock is formatted with three decimals. When the text is longer than DlugStan,
                ' it is replaced by " ---" instead of being cut mid-number. For example, 123456.5
                ' becomes "123456.500", ten characters, so a shorter field receives " ---".
                Stan = Num3(StanAktualna)
                If Stan.Length > DlugStan Then
                    Stan = " ---"
                End If
                VAT = Zapy.Fields.Item("stawka_vat").Value & " "
                JM = Zapy.Fields.Item("jednostka").Value & " "
                CKU = Zapy.Fields.Item("plu").Value & " "
                Przel = Zapy.Fields.Item("przelicznik").Value
                Wybrany = Zapy.Fields.Item("Wybrany").Value & " "
                DataModyf = Zapy.Fields.Item("data_pz").Value & " "
                Producent = Zapy.Fields.Item("producent").Value & " "
                JM2 = Zapy.Fields.Item("jm2").Value & " "

                ' A code longer than DlugKod is passed to ZaDlugiKod and skipped. It is not added
                ' to the copy and not sent, but it still counts toward the progress.
                If EAN.Length > DlugKod Then
                    Call ZaDlugiKod(EAN, Nazwa)
                    GoTo Dalej
                End If

                ' "ADO-DB:" is used while the label shows no goods and "ADD-DB:" otherwise. Both
                ' are 7 characters long, which is why Substring(7) removes exactly the prefix.
                ' Question marks are removed from the code inside the record only, not from the
                ' key. Producer and second unit are appended only when their flags are set.
                Rekord = IIf(LblIleTowarow.Text = 0, "ADO-DB:", "ADD-DB:") & Txt(EAN.Replace("?", ""), DlugKod) & _
                         Txt(Nazwa, DlugNazwa) & _
                         Num(cenaD, DlugCenaDet) & _
                         Num(cenaZ, DlugCenaZak) & Txt(Stan, DlugStan) & _
                         Txt(VAT, DlugVAT) & _
                         Txt(JM.Trim, DlugJM) & _
                         Txt(CKU.Trim, DlugCKU) & Num3(Przel, DlugPrzelicznik) & _
                         Txt(Wybrany.Trim, DlugWysylacUrz) & _
                         Txt(DataModyf.Trim, DlugDataZmiany)
                If ProducentWbazie Then Rekord = Rekord & Txt(Producent, DlugProducent)
                If JM2Wbazie Then Rekord = Rekord & Txt(JM2, DlugJM2)
                Aktualizacja = True
                ' A new EAN is added and sent. A changed one has its stored text replaced and is
                ' sent. One whose text equals the stored text is not sent. Because the comparison
                ' leaves out the prefix, a record matches the copy whichever prefix it carries.
                WRekordzieAkt = BazaKol.Rows.Find(EAN)
                If WRekordzieAkt Is Nothing Then
                    BazaKol.Rows.Add(EAN, Rekord.Substring(7))
                Else
                    If WRekordzieAkt(1) = Rekord.Substring(7) Then
                        Aktualizacja = False
                    Else
                        WRekordzieAkt(1) = Rekord.Substring(7)
                    End If
                End If
                ' A CR ends the record on the wire and is kept out of the copy.
                Rekord = Rekord & vbCr


                If Aktualizacja Then
                    ' The bytes use the system's default encoding, so characters outside that code
                    ' page do not survive the trip.
                    Dim Bajty() As Byte = System.Text.Encoding.Default.GetBytes(Rekord)

                    Dim Odp As String = ""
                    Dim PotwOk As Boolean = False
                    Dim Powt As Integer = 0

                    ' Records are never pipelined. Before each record after the first, the code
                    ' polls up to 400 times with a 1 ms sleep for the reply to the previous
                    ' record. Odp builds up across the polls, so a reply split over several reads
                    ' still matches, and it starts empty for each record, so an old reply is not
                    ' counted twice.
                    If PierwsWyslany Then
                        Do While LiczbaWyslanychRekordow > 0 AndAlso Powt < 400
                            Do While SerialPortCom.BytesToRead > 0
                                Odp &= SerialPortCom.ReadExisting
                            Loop
                            ' An add reply and an update reply each count one confirmed record.
                            ' Either error reply shows a message and sets Przerwij, which ends the
                            ' loop after the current row.
                            If Odp.IndexOf("OK-ADD-DB") >= 0 Then
                                PotwOk = True
                                LiczbaDodanych += 1
                                Exit Do
                            ElseIf Odp.IndexOf("OK-UPD-DB") >= 0 Then
                                PotwOk = True
                                LiczbaZaktual += 1
                                Exit Do
                            ElseIf Odp.IndexOf("ERR-UPD-DB") >= 0 Then
                                PotwOk = True
                                MessageBox.Show("Bład zapisu danych w pamięci kolektora" & vbCrLf & "Może to być związane z przepełnieniem pamięci lub uszkodzeniem bazy danych w kolektorze", "Błąd", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                                Przerwij = True
                                Exit Do
                            ElseIf Odp.IndexOf("BAD-ADD-DB") >= 0 Then
                                PotwOk = True
                                MessageBox.Show("Nieprawidłowy format bazy danych.", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Przerwij = True
                                Exit Do
                            End If
                            Thread.Sleep(1)
                            LiczbaBledow += 1
                            Powt += 1
                        Loop

                        ' When no known reply arrived within 400 polls, the user decides.
                        ' Answering Yes sends the current record anyway.
                        If LiczbaWyslanychRekordow > 0 Then
                            If Not PotwOk Then
                                If MessageBox.Show("Utracono połączenie z kolektorem" & vbCrLf & "Czy kontynuować wysyłanie towarów", "Błąd", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                                    ' Answering No leaves the record loop without sending the
                                    ' current record. The final wait still runs; as after a
                                    ' device error, the closing commands do not.
                                    Przerwij = True
                                    Exit Do
                                End If
                            End If
                        End If
                    End If

                    ' Setting PierwsWyslany makes the next changed record wait for this record's
                    ' reply first.
                    SerialPortCom.Write(Bajty, 0, Bajty.Length)
                    PierwsWyslany = True
                End If

Dalej:
                ' Dalej is reached after a skipped long code, after an unchanged record and after
                ' a record that was sent. The counter therefore counts rows read, not records
                ' sent.
                Zapy.MoveNext()
                LiczbaWyslanychRekordow += 1
                ProgressBar1.Value = LiczbaWyslanychRekordow
                LblRodzajTransm.Text = IIf(TypTransm = TypTransmisji.Zmiany, "Sprawdzenie zmian i wysyłanie danych ", "Wysyłanie danych ") & LiczbaWyslanychRekordow & " / " & WszystkichTowarow
                Application.DoEvents()
            Loop

            ' After the loop, the reply to the last record sent is still pending, so the same wait
            ' runs once more. Here, answering No jumps to Koniec, which skips saving the copy and
            ' the closing commands.
            If PierwsWyslany Then
                Dim Powt As Integer = 0
                Dim Odp As String = ""
                Dim PotwOk As Boolean = False
                Do While LiczbaWyslanychRekordow > 0 AndAlso Powt < 400
                    Do While SerialPortCom.BytesToRead > 0
                        Odp &= SerialPortCom.ReadExisting
                    Loop
                    If Odp.IndexOf("OK-ADD-DB") >= 0 Then
                        PotwOk = True
                        LiczbaDodanych += 1
                        Exit Do
                    ElseIf Odp.IndexOf("OK-UPD-DB") >= 0 Then
                        PotwOk = True
                        LiczbaZaktual += 1
                        Exit Do
                    ElseIf Odp.IndexOf("ERR-UPD-DB") >= 0 Then
                        PotwOk = True
                        MessageBox.Show("Bład zapisu danych w pamięci kolektora" & vbCrLf & "Może to być związane z przepełnieniem pamięci lub uszkodzeniem bazy danych w kolektorze", "Błąd", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                        Przerwij = True
                        Exit Do
                    ElseIf Odp.IndexOf("BAD-ADD-DB") >= 0 Then
                        PotwOk = True
                        MessageBox.Show("Nieprawidłowy format bazy danych.", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Przerwij = True
                        Exit Do
                    End If
                    Thread.Sleep(1)
                    LiczbaBledow += 1
                    Powt += 1
                Loop

                If LiczbaWyslanychRekordow > 0 Then
                    If Not PotwOk Then
                        If MessageBox.Show("Utracono połączenie z kolektorem" & vbCrLf & "Czy kontynuować wysyłanie towarów", "Błąd", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                            GoTo Koniec
                        End If
                    End If
                End If
            End If

            ' The copy holds every record prepared up to the stop, whether or not the collector
            ' confirmed it. After a stop the collector's database date is not updated, so the
            ' copy's date does not match it and the next change-only send reads the collector.
            Call ZapiszBazeDoPliku(BazaKol, DataTransm)

            ' The form is brought back to the front after the dialogs and the long loop.
            Me.BringToFront()
            Me.Activate()

            LblRodzajTransm.Text = "Wysyłanie danych - zakończone"
            Application.DoEvents()

            ' The date, program type, backlight and beep commands are sent only if no device error
            ' or answer No stopped the transfer.
            If Not Przerwij Then
                ' KomunikatDaty is appended to the final message. It starts as "." and is replaced
                ' once the date command is sent. The date is written as year-month-day
                ' hours:minutes:seconds in 24-hour time, and the reply is awaited for up to 100
                ' polls of 10 ms.
                Dim KomunikatDaty As String = "."
                Dim Odebrane As String = ""
                Dim Powt As Integer = 0
                If DataTransm <> Date.MinValue Then
                    KomunikatDaty = ", ale nie potwierdzono aktualizacji daty bazy danych w kolektorze."
                    Dim CmdDataBazy As Byte() = System.Text.Encoding.Default.GetBytes("DATE-DB:" & DataTransm.ToString("yyyy-MM-dd HH:mm:ss") & vbCr)
                    SerialPortCom.Write(CmdDataBazy, 0, CmdDataBazy.Length)
                    Do While Powt < 100
                        Do While SerialPortCom.BytesToRead > 0
                            Odebrane &= SerialPortCom.ReadExisting
                        Loop
                        If Odebrane.IndexOf("OK-DATE-DB") >= 0 Then
                            KomunikatDaty = ", data bazy danych w kolektorze zaktualizowana."
                            Exit Do
                        End If
                        Thread.Sleep(10)
                        Powt += 1
                    Loop
                End If

                Odebrane = ""
                Powt = 0
                Dim PotwPrzyjeto As Boolean = False
                ' If the program-type command is not confirmed, a line is added to the final
                ' message. The transfer is still reported as finished.
                Dim CmdProgram As Byte() = System.Text.Encoding.Default.GetBytes("PROGRAM:KC-Firma" & vbCr)
                SerialPortCom.Write(CmdProgram, 0, CmdProgram.Length)
                Do While Powt < 100
                    Do While SerialPortCom.BytesToRead > 0
                        Odebrane &= SerialPortCom.ReadExisting
                    Loop
                    If Odebrane.IndexOf("OK-PROGRAM") >= 0 Then
                        PotwPrzyjeto = True
                        Exit Do
                    End If
                    Thread.Sleep(10)
                    Powt += 1
                Loop
                If Not PotwPrzyjeto Then KomunikatDaty = KomunikatDaty & vbCrLf & "Brak potwierdzenia aktualizacji rodzaju programu magazynowego"

                ' The status is queried again between commands, and its result is not used.
                Call StatusKolektora()

                Dim CmdBack As Byte() = System.Text.Encoding.Default.GetBytes("BACKLIGHT" & vbCr)
                SerialPortCom.Write(CmdBack, 0, CmdBack.Length)
                Do While Powt < 100
                    Do While SerialPortCom.BytesToRead > 0
                        Odebrane &= SerialPortCom.ReadExisting
                    Loop
                    If Odebrane.IndexOf("OK-BACKLIGHT") >= 0 Then
                        Exit Do
                    End If
                    Thread.Sleep(10)
                    Powt += 1
                Loop

                ' The beep with a parameter is tried first. On ERR-UNKNOWN, or when no OK-BEEP
                ' arrives in time, the plain BEEP is sent instead.
                Dim BeepKol As Boolean = False
                Dim CmdBeepKol As Byte() = System.Text.Encoding.Default.GetBytes("BEEP:201052088405" & vbCr)
                SerialPortCom.Write(CmdBeepKol, 0, CmdBeepKol.Length)
                Do While Powt < 100
                    Do While SerialPortCom.BytesToRead > 0
                        Odebrane &= SerialPortCom.ReadExisting
                    Loop
                    If Odebrane.IndexOf("OK-BEEP") >= 0 Then
                        BeepKol = True
                        Exit Do
                    End If
                    If Odebrane.IndexOf("ERR-UNKNOWN") >= 0 Then
                        BeepKol = False
                        Exit Do
                    End If
                    Thread.Sleep(10)
                    Powt += 1
                Loop
                If Not BeepKol Then
                    Dim CmdBeep As Byte() = System.Text.Encoding.Default.GetBytes("BEEP" & vbCr)
                    SerialPortCom.Write(CmdBeep, 0, CmdBeep.Length)
                    Do While Powt < 100
                        Do While SerialPortCom.BytesToRead > 0
                            Odebrane &= SerialPortCom.ReadExisting
                        Loop
                        If Odebrane.IndexOf("OK-BEEP") >= 0 Then
                            Exit Do
                        End If
                        Thread.Sleep(10)
                        Powt += 1
                    Loop
                End If

                ' The counts include only records the device confirmed, so rows that were skipped
                ' or unchanged are not in them.
                MessageBox.Show("Transmisja zakończona pomyślnie" & KomunikatDaty & vbCrLf & _
                "Liczba towarów dodanych: " & LiczbaDodanych & vbCrLf & _
                "Liczba towarów zaktualizowanych: " & LiczbaZaktual, _
                "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            ' The progress display is cleared. Then the recordset and the connection are closed,
            ' and any error from either close is ignored.
            ProgressBar1.Value = 0
            LblRodzajTransm.Text = ""

            Try
                Zapy.Close()
            Catch ex As Exception

            End Try

            Try
                Polaczenie.Close()
                GoTo Koniec
            Catch ex As Exception

            End Try
        Catch ex As Exception
            ' Any error in the main block is shown here and then falls through to Koniec.
            MessageBox.Show("Wystąpił błąd podczas wysyłania danych z bazy do kolektora" & vbCrLf & "(" & ex.Message & ")", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

' Reached on a normal end, a failed status check, an error or a No answer after the last record.
' It always finishes with Pozamykaj.
Koniec:
        Call Pozamykaj()
        Exit Sub
    End Sub
End Class
