' Talks to a handheld data collector over a serial port. Each command is a text line ending in CR,
' and the code polls for a reply containing a matching "OK-" marker until an idle limit runs out.
' StatusKolektora sends STATUS, parses the "key:value" reply into form labels and the shared
' fields DataBazyDanychKolekt, ProducentWbazie and JM2Wbazie, and offers to set the device clock.
' The product database can be downloaded into a DataTable and saved to a per-serial-number text
' file whose first line holds the database date. That file can be read back, with a fallback to a
' fresh download when its date no longer matches the date from the last status. Button handlers
' lock the buttons, connect, check status, act, then close the port and unlock.
Imports System.Text
Imports System.IO

Partial Public Class FormWeWy
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expects the port to be open already. Each data line yields a row whose key is DlugKod
    ''' characters starting at position 7 and whose text is the line from position 7 on, so the
    ''' first 7 characters of every reply line are dropped.
    ''' </summary>
    Private Sub PobierzBazeZKolektora(ByRef TabelaKopiiBazy As DataTable)
        Try
            LblRodzajTransm.Text = "Pobieranie bazy danych z kolektora"
            ProgressBar1.Style = ProgressBarStyle.Marquee
            Application.DoEvents()

            Dim IleTowPobr As Integer = 0
            Dim IleTow As Integer = 0 'Ile towarów jest w kolektorze
            Try
                ' The label can hold "---" when the last status had no count. The conversion then
                ' fails, IleTow stays 0, and the bar keeps its marquee style.
                IleTow = LblIleTowarow.Text
            Catch ex As Exception
            End Try
            If IleTow > 0 Then
                ProgressBar1.Maximum = IleTow
                ProgressBar1.Style = ProgressBarStyle.Blocks
            End If

            Dim DataPolec() As Byte = Encoding.Default.GetBytes("SEND-DB" & vbCr)
            SerialPortCom.Write(DataPolec, 0, DataPolec.Length)
            ' With NewLine set to CR, ReadLine splits the reply on the same terminator the
            ' commands use.
            SerialPortCom.NewLine = vbCr
            SerialPortCom.Encoding = System.Text.Encoding.Default
            Dim Linia As String = ""
            Dim JestKoniec As Boolean = False
            Dim IleRazyNieBylo As Integer = 0
            ' The idle counter grows by one for every pass that finds no bytes waiting, with a 1
            ' ms sleep each time. Each data row resets it, so the loop ends on the end marker or
            ' after at least about 400 ms of silence in a row.
            Do While Not JestKoniec AndAlso IleRazyNieBylo < 400
                Do While SerialPortCom.BytesToRead > 0
                    Linia = SerialPortCom.ReadLine
                    If Linia.StartsWith("OK-SEND-DB") Then
                        JestKoniec = True
                    Else
                        ' A line shorter than 7 + DlugKod characters makes Substring throw, and
                        ' that exception leaves the method through the rethrow below.
                        TabelaKopiiBazy.Rows.Add(Linia.Substring(7, DlugKod), Linia.Substring(7))
                        IleRazyNieBylo = 0
                    End If
                    ' The count shown by the last status may be stale or missing, so the bar stops at
                    ' its maximum instead of failing.
                    ProgressBar1.Value = Math.Min(IleTowPobr, ProgressBar1.Maximum)
                    LblRodzajTransm.Text = "Pobieranie bazy danych z kolektora " & IleTowPobr & " / " & IleTow
                    Application.DoEvents()
                    IleTowPobr += 1
                Loop
                Threading.Thread.Sleep(1)
                IleRazyNieBylo += 1
            Loop
            ProgressBar1.Value = IleTow
            LblRodzajTransm.Text = "Pobieranie bazy danych z kolektora " & IleTow & " / " & IleTow
            Application.DoEvents()
            ' With 0 rows and no marker, the device never answered and the table simply stays
            ' empty. With some rows but no marker, the transfer stopped partway and an exception
            ' reports the lost connection.
            If IleTowPobr > 0 AndAlso Not JestKoniec Then Throw New Exception("Utracono połączenie z kolektorem")
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Uses the format that PobierzBazeZPliku reads back: the first line is DataBazy as yyyy-MM-dd
    ''' HH:mm:ss, then column 1 of each row, all in UTF-8 with CRLF endings. The serial-number label
    ''' in the file name gives each collector its own copy. FileMode.Create replaces an older copy.
    ''' </summary>
    Private Sub ZapiszBazeDoPliku(ByRef TabelaKopiiBazy As System.Data.DataTable, ByVal DataBazy As Date)
        Dim PlikBaza As FileStream = Nothing
        Try
            PlikBaza = File.Open(Application.UserAppDataPath & "\Baza " & LblNumerSeryjny.Text & ".txt", FileMode.Create, FileAccess.Write, FileShare.Read)
        Catch ex As Exception
            MessageBox.Show("Nie udało się utworzyć pliku z kopią bazy danych kolektora" & vbCrLf & ex.Message, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' An open failure is shown to the user and swallowed, so the caller goes on without a
            ' cache file.
            Exit Sub
        End Try

        Try
            Dim IleTow As Integer = 0
            Dim IleWsumie As Integer = TabelaKopiiBazy.Rows.Count
            ProgressBar1.Maximum = IleWsumie
            ProgressBar1.Style = ProgressBarStyle.Blocks
            Dim BajtyBazy As Byte() = Encoding.UTF8.GetBytes(DataBazy.ToString("yyyy-MM-dd HH:mm:ss") & vbCrLf)
            PlikBaza.Write(BajtyBazy, 0, BajtyBazy.Length)
            For Each Towar As System.Data.DataRow In TabelaKopiiBazy.Rows
                Dim BajtyWiersza As Byte() = Encoding.UTF8.GetBytes(Towar(1).ToString & vbCrLf)
                PlikBaza.Write(BajtyWiersza, 0, BajtyWiersza.Length)
                IleTow += 1
                ' Updating the bar and label only on every 10th row keeps UI work small on large
                ' tables.
                If IleTow Mod 10 = 0 Then
                    ProgressBar1.Value = IleTow
                    LblRodzajTransm.Text = "Zapis kopii bazy danych z kolektora na dysk " & IleTow & " / " & IleWsumie
                    Application.DoEvents()
                End If
            Next
            ProgressBar1.Value = ProgressBar1.Maximum
            LblRodzajTransm.Text = "Zapis kopii bazy danych z kolektora na dysk " & IleWsumie & " / " & IleWsumie
            Application.DoEvents()
            PlikBaza.Close()
        Catch ex As Exception
            Try
                ' A failed close is ignored so that the original write error is the one reported.
                PlikBaza.Close()
            Catch ex2 As Exception
            End Try

            MessageBox.Show("Wystąpił błąd podczas zapisu pliku z kopią bazy danych kolektora" & vbCrLf & ex.Message, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the table from the cache file. The key is the first DlugKod characters of each
    ''' line, which matches the download because the saved text already lacks the 7-character reply
    ''' prefix.
    ''' </summary>
    Private Sub PobierzBazeZPliku(ByRef TabelaKopiiBazy As DataTable)
        Dim PlikBaza As StreamReader = Nothing
        Try
            PlikBaza = File.OpenText(Application.UserAppDataPath & "\Baza " & LblNumerSeryjny.Text & ".txt")
        Catch ex As Exception
            MessageBox.Show("Nie udało się utworzyć pliku z kopią bazy danych kolektora" & vbCrLf & ex.Message, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try
        Try
            Dim Linia As String = ""
            ProgressBar1.Style = ProgressBarStyle.Marquee
            Dim IleObrobionychTow As Integer = 0
            ' An empty file skips the date check and leaves the table empty.
            If Not PlikBaza.EndOfStream Then
                Dim CzytanaData As String = PlikBaza.ReadLine
                ' The header is compared as text with DataBazyDanychKolekt in the same format as
                ' the writer. A difference of even one second counts as stale, so the file is
                ' closed first and the data comes from the device instead.
                If CzytanaData.Trim <> DataBazyDanychKolekt.ToString("yyyy-MM-dd HH:mm:ss") Then
                    PlikBaza.Close()
                    ' If the download throws, the Catch below runs, closes the already-closed
                    ' reader without harm, and shows the read-error message.
                    PobierzBazeZKolektora(TabelaKopiiBazy)
                    Exit Sub
                End If
            End If
            Do While Not PlikBaza.EndOfStream
                Linia = PlikBaza.ReadLine
                TabelaKopiiBazy.Rows.Add(Linia.Substring(0, DlugKod), Linia)
                IleObrobionychTow += 1
                If IleObrobionychTow Mod 10 = 0 Then
                    LblRodzajTransm.Text = "Odczyt kopii bazy danych kolektora " & IleObrobionychTow
                    Application.DoEvents()
                End If
            Loop
            PlikBaza.Close()
            LblRodzajTransm.Text = "Odczyt kopii bazy danych kolektora zakończony"
            ProgressBar1.Style = ProgressBarStyle.Blocks
            ProgressBar1.Value = ProgressBar1.Maximum
            Application.DoEvents()
        Catch ex As Exception
            Try
                PlikBaza.Close()
            Catch ex2 As Exception
            End Try
            MessageBox.Show("Wystąpił błąd podczas odczytu pliku z kopią bazy danych kolektora" & vbCrLf & ex.Message, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Resets progress and status text, closes the port if it is open, and re-enables the buttons
    ''' through OdBlokujBut.
    ''' </summary>
    Private Sub Pozamykaj()
        ProgressBar1.Value = 0
        LblRodzajTransm.Text = ""
        If SerialPortCom.IsOpen Then SerialPortCom.Close()
        OdBlokujBut()
    End Sub

    ''' <summary>
    ''' Appends one timestamped line per call to a log in the Inwent folder under the startup path.
    ''' FileShare.ReadWrite lets other handles keep the log open. Any failure, such as a missing
    ''' folder, is ignored so logging never interrupts the caller.
    ''' </summary>
    Private Sub ZaDlugiKod(ByVal Kod As String, ByVal Nazwa As String)
        Try
            Dim PlikZapisuB As FileStream = File.Open(Application.StartupPath & "\Inwent\Błędne_kody.txt", _
                                                      FileMode.Append, FileAccess.Write, FileShare.ReadWrite)
            Dim BajtyZapisu As Byte() = Encoding.Default.GetBytes(Now.ToString("yyyy-MM-dd HH:mm:ss") & " - Za długi kod: " & Kod & " (" & Nazwa & ")" & vbCrLf)
            PlikZapisuB.Write(BajtyZapisu, 0, BajtyZapisu.Length)
            PlikZapisuB.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' MaxIlosc is 16,000,000 / DlugRekorduDBMax rounded to Integer. For example, a value of 160
    ''' gives 100000, so 100001 products returns True. A zero divisor gives infinity, the conversion
    ''' to Integer throws, and the result stays False.
    ''' </summary>
    Private Function SprawdzIlosc(ByVal LiczbaTow As Integer) As Boolean
        SprawdzIlosc = False
        Try
            Dim MaxIlosc As Integer = 16000000 / DlugRekorduDBMax
            If LiczbaTow > MaxIlosc Then SprawdzIlosc = True
        Catch ex As Exception
        End Try
    End Function

    Private Sub ButWyslijZmiany_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButWyslijZmiany.Click
        Wyslij(TypTransmisji.Zmiany)
    End Sub

    Private Sub ButWyslijWszystko_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButWyslijWszystko.Click
        Wyslij(TypTransmisji.Wszystko)
    End Sub

    ''' <summary>
    ''' StatusKolektora refreshes LblIleTowarow before it appears in the confirmation, and it
    ''' reconnects the port itself. The port is closed and the buttons unlocked whatever the
    ''' outcome.
    ''' </summary>
    Private Sub ButKasujBaze_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButKasujBaze.Click
        BlokujBut()
        PolaczComISprawdz()
        If StatusKolektora() Then
            If MessageBox.Show("Czy na pewno chcesz skasować bazę danych w pamięci kolektora?" & vbCrLf & "Liczba towarów: " & LblIleTowarow.Text, "Uwaga", _
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                KasujBaze(True)
            End If
        End If
        If SerialPortCom.IsOpen Then SerialPortCom.Close()
        OdBlokujBut()
    End Sub

    ''' <summary>
    ''' Clearing takes two steps, CLEAR-DB and then DATE-DB with a fixed date in 2000. It counts as
    ''' successful only when both acknowledgements arrive, which makes IleOk equal to 2. The fixed
    ''' date makes the status show "---" for the database date, because year 2000 is not greater
    ''' than 2000.
    ''' </summary>
    Private Sub KasujBaze(ByVal WyswietlKomunikat As Boolean)
        Try
            If Not SerialPortCom.IsOpen Then
                UstawComa()
                SerialPortCom.Open()
            End If
            Dim OdebraneZn As String = ""
            Dim IleRazyNieBylo As Integer = 0
            Dim IleOk As Integer = 0

            Dim DataPolec As Byte() = Encoding.Default.GetBytes("CLEAR-DB" & vbCr)
            SerialPortCom.Write(DataPolec, 0, DataPolec.Length)
            ' Each wait allows up to 100 polls about 10 ms apart. Received text accumulates, so an
            ' acknowledgement split across several reads still matches.
            Do While IleRazyNieBylo < 100
                Do While SerialPortCom.BytesToRead > 0
                    OdebraneZn &= SerialPortCom.ReadExisting
                Loop
                If OdebraneZn.IndexOf("OK-CLEAR-DB") >= 0 Then
                    IleOk += 1
                    Exit Do
                End If
                Threading.Thread.Sleep(10)
                IleRazyNieBylo += 1
            Loop

            ' Clearing the buffer and counter stops the first reply from satisfying the second
            ' check.
            OdebraneZn = ""
            IleRazyNieBylo = 0
            Dim DataPolec2 As Byte() = Encoding.Default.GetBytes("DATE-DB:2000-01-01 00:00:00" & vbCr)
            SerialPortCom.Write(DataPolec2, 0, DataPolec2.Length)
            Do While IleRazyNieBylo < 100
                Do While SerialPortCom.BytesToRead > 0
                    OdebraneZn &= SerialPortCom.ReadExisting
                Loop
                If OdebraneZn.IndexOf("OK-DATE-DB") >= 0 Then
                    IleOk += 1
                    Exit Do
                End If
                Threading.Thread.Sleep(10)
                IleRazyNieBylo += 1
            Loop
            ' The status refresh updates the labels and DataBazyDanychKolekt, so a later cache
            ' check compares against the new date.
            If IleOk = 2 Then
                StatusKolektora()
                If WyswietlKomunikat Then MessageBox.Show("Kasowanie zakończone powodzeniem", "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Brak komunikacji z kolektorem", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            ' Any exception, including one thrown while writing or reading, is reported with this
            ' port-open message.
            MessageBox.Show("Błąd otwarcia portu" & vbCrLf & ex.Message, "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub ButKasujDokumenty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButKasujDokumenty.Click
        BlokujBut()
        PolaczComISprawdz()
        If StatusKolektora() Then
            If MessageBox.Show("Czy na pewno chcesz skasować dokumenty w pamięci kolektora?" & vbCrLf & "Liczba transakcji (dokumentów i ich pozycji): " & LblIleTransakcji.Text, "Uwaga", _
                                              MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                KasujDokumenty(True)
            End If
        End If
        If SerialPortCom.IsOpen Then SerialPortCom.Close()
        OdBlokujBut()
    End Sub

    ''' <summary>
    ''' Uses the same send-and-poll pattern as KasujBaze, but with a single CLEAR-TRA command and a
    ''' Boolean flag instead of a counter.
    ''' </summary>
    Private Sub KasujDokumenty(ByVal WyswietlajKomunikaty As Boolean)
        Try
            If Not SerialPortCom.IsOpen Then
                UstawComa()
                SerialPortCom.Open()
            End If

            Dim DataPolec As Byte() = Encoding.Default.GetBytes("CLEAR-TRA" & vbCr)
            SerialPortCom.Write(DataPolec, 0, DataPolec.Length)
            Dim OdebraneZn As String = ""
            Dim IleRazyNieBylo As Integer = 0
            Dim OdebranoKomendeOK As Boolean = False
            Do While IleRazyNieBylo < 100
                Do While SerialPortCom.BytesToRead > 0
                    OdebraneZn &= SerialPortCom.ReadExisting
                Loop
                If OdebraneZn.IndexOf("OK-CLEAR-TRA") >= 0 Then
                    OdebranoKomendeOK = True
                    Exit Do
                End If
                Threading.Thread.Sleep(10)
                IleRazyNieBylo += 1
            Loop

            If OdebranoKomendeOK Then
                StatusKolektora()
                If WyswietlajKomunikaty Then MessageBox.Show("Kasowanie zakończone powodzeniem", "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Brak komunikacji z kolektorem", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            MessageBox.Show("Błąd otwarcia portu" & vbCrLf & ex.Message, "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub ButStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButStatus.Click
        BlokujBut()
        StatusKolektora()
        If SerialPortCom.IsOpen Then SerialPortCom.Close()
        OdBlokujBut()
    End Sub

    ''' <summary>
    ''' Always closes and then reopens the port, with a 300 ms pause in between. If opening fails,
    ''' the port stays closed and only an instruction message is shown. Callers such as
    ''' StatusKolektora then try to open it again and report any error.
    ''' </summary>
    Private Sub PolaczComISprawdz()
        If SerialPortCom.IsOpen Then SerialPortCom.Close()
        Threading.Thread.Sleep(300)
        Try
            UstawComa()
            SerialPortCom.Open()
            Exit Sub
        Catch ex As Exception
        End Try
        MessageBox.Show("Wciśnij klawisz 6 w głównym menu kolektora" & vbCrLf & "i umieść kolektor w doku komunikacyjnym.", _
                        "Komunikacja z kolektorem", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    'Procedura ustawiajaca numer portu komunikacyjnego
    Private Sub UstawComa()
        ' The radio buttons are tested in order, and the last branch is the fallback when none of
        ' the first three is checked. Port number and speed come from OdczytParam with the given
        ' defaults. A non-numeric stored speed makes the BaudRate assignment throw to the caller.
        SerialPortCom.Encoding = System.Text.Encoding.Default
        If RadioCom8300RS.Checked Then
            SerialPortCom.PortName = "COM" & OdczytParam("Konfiguracja", "Numer portu Com dla 8300 RS-232", "1")
            SerialPortCom.BaudRate = OdczytParam("Konfiguracja", "Prędkość portu Com dla 8300 RS-232", "115200")
            Exit Sub
        End If
        If RadioCom8300Dok.Checked Then
            SerialPortCom.PortName = "COM" & OdczytParam("Konfiguracja", "Numer portu Com dla 8300 DOK-IR", "3")
            SerialPortCom.BaudRate = OdczytParam("Konfiguracja", "Prędkość portu Com dla 8300 DOK-IR", "38400")
            Exit Sub
        End If
        If RadioCom8400Bt.Checked Then
            SerialPortCom.PortName = "COM" & OdczytParam("Konfiguracja", "Numer portu Com dla 8400 Bluetooth", "5")
            SerialPortCom.BaudRate = OdczytParam("Konfiguracja", "Prędkość portu Com dla 8400 Bluetooth", "115200")
        Else
            SerialPortCom.PortName = "COM" & OdczytParam("Konfiguracja", "Numer portu Com dla 8400 VCOM", "7")
            SerialPortCom.BaudRate = OdczytParam("Konfiguracja", "Prędkość portu Com dla 8400 VCOM", "115200")
        End If
    End Sub

    'Funkcja odczytująca podstawowe dane z kolektora
    Private Function StatusKolektora() As Boolean
        ' Returns True only when OK-STATUS arrives and the version line contains one of the three
        ' accepted markers. The port is left open for the caller.
        PolaczComISprawdz()
        StatusKolektora = False
        Try
            If Not SerialPortCom.IsOpen Then
                UstawComa()
                SerialPortCom.Open()
            End If
            Dim StatusR As String
            Dim DataPolec As Byte() = Encoding.Default.GetBytes("STATUS" & vbCr)
            SerialPortCom.Write(DataPolec, 0, DataPolec.Length)
            StatusR = ""
            Dim IleRazyNieBylo As Integer = 0
            Do While IleRazyNieBylo < 100
                Do While SerialPortCom.BytesToRead > 0
                    StatusR &= SerialPortCom.ReadExisting
                Loop
                If StatusR.IndexOf("OK-STATUS") >= 0 Then
                    StatusKolektora = True
                    Exit Do
                End If
                Threading.Thread.Sleep(10)
                IleRazyNieBylo += 1
            Loop
            If Not StatusKolektora Then
                MessageBox.Show("Brak komunikacji z kolektorem", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Function
            End If
            Dim Linie As String() = StatusR.Split(vbCr)
            Dim WersjaProgramu As String = ""
            Dim NumerSerKolektora As String = "---"
            Dim IleTowarow As Integer = -1
            Dim IleTransakcji As Integer = -1
            Dim WolnaPamiec As Integer = -1
            Dim DataSystKolektora As Date = Nothing
            Dim DataBazyKolekt As String = ""
            Dim DatKolekt As String = ""
            Dim GodzKolekt As String = ""
            ' Splitting into at most 2 parts keeps values that contain
            ' colons whole, for example "System time:12:30:00" gives "System time" and "12:30:00".
            Dim DzialSep As Char() = {":"c}
            For Each Linia As String In Linie
                ' A matched key without a colon, or with a non-numeric value where a number is
                ' expected, throws inside this Try. That line is skipped and its field keeps its
                ' default of -1, "---" or "".
                Try
                    Dim DaneLinii = Linia.Split(DzialSep, 2)
                    If DaneLinii(0) = "S/N" Then
                        NumerSerKolektora = DaneLinii(1)
                    ElseIf DaneLinii(0) = "Program" Then
                        WersjaProgramu = DaneLinii(1)
                    ElseIf DaneLinii(0) = "Records DB" Then
                        IleTowarow = DaneLinii(1)
                    ElseIf DaneLinii(0) = "Transactions" Then
                        IleTransakcji = DaneLinii(1)
                    ElseIf DaneLinii(0) = "Free mem." Then
                        WolnaPamiec = DaneLinii(1)
                    ElseIf DaneLinii(0) = "Date DB" Then
                        DataBazyKolekt = DaneLinii(1)
                    ElseIf DaneLinii(0) = "System date" Then
                        DatKolekt = DaneLinii(1)
                    ElseIf DaneLinii(0) = "System time" Then
                        GodzKolekt = DaneLinii(1)
                    End If
                Catch ex As Exception
                End Try
            Next
            If WersjaProgramu = "" Then
                MessageBox.Show("Nie rozponano wersji oprogramowania w kolektorze", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                StatusKolektora = False
                Exit Function
            End If
            ' When no S/N line arrives, the label gets "---". An empty S/N value leaves the
            ' previous label unchanged.
            If NumerSerKolektora <> "" Then LblNumerSeryjny.Text = NumerSerKolektora
            LblWersjaProgramu.Text = WersjaProgramu
            If WersjaProgramu.IndexOf("PCM ver.2") = -1 And WersjaProgramu.IndexOf("EtDruk ver.2") = -1 And WersjaProgramu.IndexOf("EtDruk ver.3") = -1 Then
                MessageBox.Show("Nieobsługiwana wersja oprogramowania w kolektorze", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                StatusKolektora = False
                Exit Function
            End If
            ' P and J are searched only from the "ver." position onward. For "PCM ver.2", VerInd
            ' is 4 and no P follows, so ProducentWbazie is False. For "PCM ver.2PJ", P is at index
            ' 9 and J at 10, so both flags become True.
            Dim VerInd As Integer = WersjaProgramu.IndexOf("ver.")
            Dim VerInd2 As Integer = WersjaProgramu.IndexOf("P", VerInd)
            If VerInd2 > 2 Then ProducentWbazie = True Else ProducentWbazie = False
            Dim VerInd3 As Integer = WersjaProgramu.IndexOf("J", VerInd)
            If VerInd3 > 2 Then JM2Wbazie = True Else JM2Wbazie = False

            ' When TryParse fails, the date is set to Date.MinValue, whose year 1 shows as "---".
            ' A MinValue system date also falls outside the clock window below, so the
            ' clock-update prompt appears.
            Date.TryParse(DataBazyKolekt, DataBazyDanychKolekt)
            Date.TryParse(DatKolekt & " " & GodzKolekt, DataSystKolektora)

            LblWolnaPamiec.Text = IIf(WolnaPamiec >= 0, WolnaPamiec, "---")
            LblIleTowarow.Text = IIf(IleTowarow >= 0, IleTowarow, "---")
            LblIleTransakcji.Text = IIf(IleTransakcji >= 0, IleTransakcji, "---")
            LblDataBazyDanychKolekt.Text = IIf(Year(DataBazyDanychKolekt) > 2000, DataBazyDanychKolekt.ToString("yyyy-MM-dd HH:mm:ss"), "---")
            LblDataSystKolektora.Text = IIf(Year(DataSystKolektora) > 2000, DataSystKolektora.ToString("yyyy-MM-dd HH:mm:ss"), "---")
            ' The allowed difference is 2 minutes either way. A device clock 3 minutes behind the
            ' computer triggers the prompt.
            If DataSystKolektora < Now.AddMinutes(-2) Or DataSystKolektora > Now.AddMinutes(2) Then
                'Czas różni sie o więcej niż 2 minuty, należy spytać czy zmienić
                If MessageBox.Show("Czas systemowy kolektora różni się od czasu w komputerze." & _
                                   vbCrLf & "Czy zaktualizować czas w kolektorze?", "Uwaga", _
                                    MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then

                    ' Date and time go out as two separate commands with 1 s pauses, and their
                    ' replies are not awaited.
                    Dim DataSysPolec As Byte() = Encoding.Default.GetBytes("SYS-DATE:" & Now.ToString("yyyy-MM-dd") & vbCr)
                    SerialPortCom.Write(DataSysPolec, 0, DataSysPolec.Length)
                    Threading.Thread.Sleep(1000)
                    Dim GodzPolec As Byte() = Encoding.Default.GetBytes("SYS-TIME:" & Now.ToString("HH:mm:ss") & vbCr)
                    SerialPortCom.Write(GodzPolec, 0, GodzPolec.Length)
                    Threading.Thread.Sleep(1000)
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Błąd otwarcia portu" & vbCrLf & ex.Message, "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Odbierz runs before the changes are sent with Wyslij.
    ''' </summary>
    Private Sub ButSynchronizuj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSynchronizuj.Click
        Odbierz(False)
        Wyslij(TypTransmisji.Zmiany)
    End Sub

    ''' <summary>
    ''' The port is closed after receiving, in case Odbierz left it open.
    ''' </summary>
    Private Sub ButOdbierz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOdbierz.Click
        Odbierz(True)
        If SerialPortCom.IsOpen Then SerialPortCom.Close()
    End Sub
End Class
