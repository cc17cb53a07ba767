' Receives documents from a data collector over a serial port and writes each document to its own
' text file in a "nowe" subfolder, then optionally has the device delete them. Odbierz runs the
' exchange: it checks the folders, sends SEND-TRA, polls until the OK-SEND-TRA marker arrives, and
' passes the collected text to PrzetworzOdczyt, which uses NazPliku and SprawdzNazwePliku to build
' file names that do not collide. The promotions tab reads an Access database through ADODB.
' ListaPromocji fills the promotions grid for the chosen date range and then calls
' ListaTowarowPromocyjnych, which fills the items grid for the selected promotion unless
' IdOstatniejPromocji already matches it. Both query methods do nothing until Zaladowane is set.
Imports System.IO
Imports System.Threading
Imports ADODB
Imports System.Text

Partial Public Class FormWeWy
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' WyswietlajKomunikaty only suppresses the two informational boxes (nothing to read, success);
    ''' folder, communication, data and port warnings are shown regardless.
    ''' </summary>
    Private Sub Odbierz(ByVal WyswietlajKomunikaty As Boolean)
        ' A missing base folder aborts before BlokujBut, so there is nothing to restore on this
        ' path.
        If Not Directory.Exists(KatalogPlikow) Then
            MessageBox.Show("Katalog dla plików z inwentaryzatora nie istnieje:" & vbNewLine & KatalogPlikow, _
                            "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' KatalogPlikow is joined directly with "nowe" and "stare", so it must already end with a
        ' path separator; PrzetworzOdczyt writes its files under "nowe".
        If Not Directory.Exists(KatalogPlikow & "nowe") Then
            Try
                Directory.CreateDirectory(KatalogPlikow & "nowe")
            Catch ex As Exception
                MessageBox.Show("Błąd przy tworzeniu katalogu " & KatalogPlikow & "nowe", _
                            "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End Try
        End If
        If Not Directory.Exists(KatalogPlikow & "stare") Then
            Try
                Directory.CreateDirectory(KatalogPlikow & "stare")
            Catch ex As Exception
                MessageBox.Show("Błąd przy tworzeniu katalogu " & KatalogPlikow & "stare", _
                            "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End Try
        End If
        ' Exceptions from the transfer itself are caught below, so control falls through to
        ' OdBlokujBut and the label and progress bar reset at the end.
        BlokujBut()
        PolaczComISprawdz()
        If StatusKolektora() Then
            ' The label text is compared with 0 through VB's implicit numeric conversion; a zero
            ' count skips the transfer entirely.
            If LblIleTransakcji.Text = 0 Then
                If WyswietlajKomunikaty Then MessageBox.Show("Brak dokumentów do odczytu w pamięci kolektora.", "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                Try
                    ' The port is configured by UstawComa only when it is being opened here; it is
                    ' left open afterwards.
                    If Not SerialPortCom.IsOpen Then
                        UstawComa()
                        SerialPortCom.Open()
                    End If
                    LblRodzajTransm.Text = "Odbieranie danych - transmisja w toku"
                    ' DoEvents repaints the label, because the polling loop below blocks the UI
                    ' thread.
                    System.Windows.Forms.Application.DoEvents()
                    ProgressBar1.Style = ProgressBarStyle.Marquee
                    Dim WBajty As Byte()
                    ' The command must end with a carriage return.
                    WBajty = Encoding.Default.GetBytes("SEND-TRA" & vbCr)
                    SerialPortCom.Write(WBajty, 0, WBajty.Length)
                    Dim Wynik As String = ""
                    Dim w As Integer = 0
                    Dim WynikOK As Boolean = False
                    ' w counts consecutive idle 10 ms sleeps and is reset to 0 whenever data
                    ' arrives, so the loop gives up after about one second of silence (100 × 10
                    ' ms), not after one second in total.
                    While w < 100
                        While SerialPortCom.BytesToRead > 0
                            Wynik &= SerialPortCom.ReadExisting
                            w = 0
                        End While
                        ' The marker is searched for in the whole accumulated text, so it is still
                        ' found if it arrives split across two reads.
                        If Wynik.IndexOf("OK-SEND-TRA") >= 0 Then
                            WynikOK = True
                            Exit While
                        Else
                            Thread.Sleep(10)
                            w += 1
                        End If
                    End While
                    If WynikOK Then
                        ' Nothing is deleted from the device unless every line was verified and
                        ' written, so a failed read can simply be repeated.
                        If PrzetworzOdczyt(Wynik) Then
                            Me.BringToFront()
                            Me.Activate()
                            LblRodzajTransm.Text = ""

                            If KasujBezPytania Then
                                LblRodzajTransm.Text = "Kasowanie danych"
                                System.Windows.Forms.Application.DoEvents()
                                KasujDokumenty(False)
                            Else
                                If MessageBox.Show("Dane zostały odczytane z kolektora i zapisane na dysku." & vbNewLine & _
                                                   "Czy usunąć te dane z pamięci kolektora?", "Uwaga", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                    LblRodzajTransm.Text = "Kasowanie danych"
                                    System.Windows.Forms.Application.DoEvents()
                                    KasujDokumenty(False)
                                End If
                            End If
                            ' Called again to refresh the collector status after a possible
                            ' deletion; its return value is not needed here.
                            StatusKolektora()
                            LblRodzajTransm.Text = ""
                            If WyswietlajKomunikaty Then MessageBox.Show("Odczyt zakończony powodzeniem", "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            MessageBox.Show("W odczytanych danych występują błędy. Proszę ponowić odczyt.", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    Else
                        MessageBox.Show("Brak komunikacji z kolektorem", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                Catch ex As Exception
                    MessageBox.Show("Błąd otwarcia portu" & vbNewLine & ex.Message, "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            End If
        End If
        OdBlokujBut()
        LblRodzajTransm.Text = ""
        ProgressBar1.Style = ProgressBarStyle.Blocks
    End Sub

    ''' <summary>
    ''' Works in two passes over the lines split on CR. The first pass requires each line other than
    ''' the marker and empty lines to start with a sequence number before a colon, counting 1, 2, 3
    ''' with no gaps. For example, lines numbered 1, 2, 4 fail at the third line because Nr is 3. A
    ''' non-numeric prefix makes CInt throw, which also yields False. Only if the check passes does
    ''' the second pass write files.
    ''' </summary>
    Public Function PrzetworzOdczyt(ByVal Tresc As String) As Boolean
        Dim Poprawny As Boolean = True
        Dim Dane As String() = Tresc.Split(vbCr)
        Try
            LblRodzajTransm.Text = "Odbieranie danych - weryfikacja"
            System.Windows.Forms.Application.DoEvents()
            Dim Nr As Integer = 0
            Dim DanePozycji As String
            Dim DaneDok() As String
            Dim Rozdzielacz() As Char = {":"c}
            For Each DanePozycji In Dane
                If DanePozycji <> "OK-SEND-TRA" And DanePozycji <> "" Then
                    ' The limit of 2 keeps any further colons inside the payload in DaneDok(1).
                    DaneDok = DanePozycji.Split(Rozdzielacz, 2)
                    Nr += 1
                    If Nr <> CInt(DaneDok(0)) Then
                        Poprawny = False
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            Poprawny = False
        End Try
        If Poprawny Then
            LblRodzajTransm.Text = "Odbieranie danych - zapis dokumentów"
            System.Windows.Forms.Application.DoEvents()
            Dim Strm As System.IO.FileStream = Nothing
            Dim Otwarty = False
            Dim NrPozycji As Integer = 0
            Dim IluDokmntow As Integer = 0
            Dim IluPozycji As Integer = 0
            Dim NazwaPliku As String
            Try
                Dim Rozdzielacz() As Char = {":"c}
                ' A DOK line with at least four fields closes the current file and opens a new
                ' one. A POZ line with at least three fields appends "field1,field2" to the open
                ' file. POZ lines before any DOK, or after a DOK of an unrecognised type, are
                ' counted but not written because Otwarty is False.
                For Each DanePozycji As String In Dane
                    If DanePozycji <> "OK-SEND-TRA" And DanePozycji <> "" Then
                        Dim DaneDok() As String = DanePozycji.Split(Rozdzielacz, 2)
                        ' An exception from here on ends writing with False, but any files already
                        ' created remain in "nowe".
                        Dim Pola() As String = DaneDok(1).Split("|"c)
                        If Pola.Length > 3 AndAlso Pola(0) = "DOK" Then
                            If Otwarty Then
                                Otwarty = False
                                Strm.Close()
                            End If
                            IluDokmntow += 1
                            Select Case Pola(1)
                                Case "Inwentaryzacja", "Inwent.", "Inwent"
                                    ' Example: the payload "DOK|PZ| A/7 |X" follows the PZ branch
                                    ' and gives "nowe\PZ A-7 X.txt", because the number is trimmed
                                    ' and "/" becomes "-".
                                    NazwaPliku = KatalogPlikow & "nowe\Inw. " & NazPliku(Pola(2).Trim()) & " " & NazPliku(Pola(3)) & ".txt"
                                    SprawdzNazwePliku(NazwaPliku)
                                    ' FileMode.Create would overwrite an existing file, but
                                    ' SprawdzNazwePliku has already switched to an unused name;
                                    ' FileShare.Read lets other programs read while the file is
                                    ' being written.
                                    Strm = File.Open(NazwaPliku, FileMode.Create, FileAccess.Write, FileShare.Read)
                                    Otwarty = True
                                Case "PZ"
                                    NazwaPliku = KatalogPlikow & "nowe\PZ " & NazPliku(Pola(2).Trim()) & " " & NazPliku(Pola(3)) & ".txt"
                                    SprawdzNazwePliku(NazwaPliku)
                                    Strm = File.Open(NazwaPliku, FileMode.Create, FileAccess.Write, FileShare.Read)
                                    Otwarty = True
                                Case "Własny dok.", "Własny", "Wlasny"
                                    NazwaPliku = KatalogPlikow & "nowe\" & NazPliku(Pola(2).Trim()) & " " & NazPliku(Pola(3)) & ".txt"
                                    SprawdzNazwePliku(NazwaPliku)
                                    Strm = File.Open(NazwaPliku, FileMode.Create, FileAccess.Write, FileShare.Read)
                                    Otwarty = True
                            End Select
                        ElseIf Pola.Length > 2 AndAlso Pola(0) = "POZ" Then
                            IluPozycji += 1
                            If Otwarty Then
                                ' Encoding.Default is the system ANSI code page, matching the
                                ' encoding used for the command sent to the device.
                                Dim TablicaBajtow As Byte() = Encoding.Default.GetBytes(Pola(1) & "," & Pola(2) & vbNewLine)
                                Strm.Write(TablicaBajtow, 0, TablicaBajtow.Length)
                            End If
                        End If
                    End If
                    ' The counters update on every line, including skipped ones, with DoEvents so
                    ' the label stays live.
                    LblRodzajTransm.Text = "Odbieranie danych - zapis dokumentów " & IluDokmntow & " / " & IluPozycji
                    System.Windows.Forms.Application.DoEvents()
                Next
            Catch ex As Exception
                Poprawny = False
            End Try
            ' Closes the last document's file, also when the loop ended through an exception.
            If Otwarty Then
                Otwarty = False
                Strm.Close()
            End If
        End If
        Return Poprawny
    End Function

    ''' <summary>
    ''' Maps characters that Windows forbids in file names to substitutes, e.g. "A/7:B?" becomes
    ''' "A-7;B_".
    ''' </summary>
    Public Function NazPliku(ByVal Nazwa As String) As String
        Return Nazwa.Replace("\", "_").Replace("/", "-").Replace(":", ";").Replace("*", "#").Replace("?", "_") _
                    .Replace("""", "'").Replace("<", "{").Replace(">", "}")
    End Function

    ''' <summary>
    ''' Changes the name passed by reference only when a file of that name exists, appending " -
    ''' kopia N" with the smallest free N starting at 1. For example, if "PZ A-7 X.txt" and "PZ A-7
    ''' X - kopia 1.txt" both exist, the result is "PZ A-7 X - kopia 2.txt".
    ''' </summary>
    Private Sub SprawdzNazwePliku(ByRef NazwaPliku As String)
        Dim Katalog As String
        Dim NowaNazwa As String
        If File.Exists(NazwaPliku) Then
            Dim Numer As Integer = 1
            Dim Rozszerzenie As String = Path.GetExtension(NazwaPliku)
            Dim NazPlikBezRoz As String = Path.GetFileNameWithoutExtension(NazwaPliku)
            Katalog = Path.GetDirectoryName(NazwaPliku)
            NowaNazwa = Katalog & "\" & NazPlikBezRoz & " - kopia " & Numer & Rozszerzenie
            While File.Exists(NowaNazwa)
                Numer += 1
                NowaNazwa = Katalog & "\" & NazPlikBezRoz & " - kopia " & Numer & Rozszerzenie
            End While
            NazwaPliku = NowaNazwa
        End If
    End Sub

    ''' <summary>
    ''' The button text holds the panel state. The same offset (panel width minus the button's right
    ''' edge) is subtracted and then added, so two clicks return the panel to where it started.
    ''' </summary>
    Private Sub ButWysun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButWysun.Click
        If ButWysun.Text = "<" Then
            PanelWysuwany.BackColor = Color.Silver
            ButWysun.Text = ">"
            PanelWysuwany.Left -= PanelWysuwany.Width - ButWysun.Left - ButWysun.Width
        Else
            PanelWysuwany.BackColor = Color.White
            ButWysun.Text = "<"
            PanelWysuwany.Left += PanelWysuwany.Width - ButWysun.Left - ButWysun.Width
        End If
    End Sub

    ''' <summary>
    ''' The two checkboxes are mutually exclusive; unchecking the other one raises its handler,
    ''' which does nothing when unchecked, so there is no loop.
    ''' </summary>
    Private Sub CheckKodyKrotkie_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckKodyKrotkie.CheckedChanged
        If CheckKodyKrotkie.Checked Then CheckBezEAN.Checked = False
    End Sub

    Private Sub CheckBezEAN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBezEAN.CheckedChanged
        If CheckBezEAN.Checked Then CheckKodyKrotkie.Checked = False
    End Sub

    Private Sub RadioTow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioTowZGrup.CheckedChanged, RadioTowWszyst.CheckedChanged
        ' The group list can only be used while the "from groups" option is selected.
        CheckedListaGrup.Enabled = RadioTowZGrup.Checked
    End Sub

    Private Sub Promocje_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePromocjeDo.ValueChanged, DateTimePromocjeOd.ValueChanged, CheckTylkoAktywneProm.CheckedChanged
        ListaPromocji()
    End Sub

    ''' <summary>
    ''' IdOstatniejPromocji is reset to 0 so that the ListaTowarowPromocyjnych call at the end is
    ''' not skipped because of a cached id. A promotion is listed when its range overlaps the picked
    ''' range: it ends on or after the start and begins on or before the end.
    ''' </summary>
    Private Sub ListaPromocji()
        If Not Zaladowane Then Exit Sub
        IdOstatniejPromocji = 0
        DataGridViewPromocje.Rows.Clear()
        Try
            Dim Polaczenie As New ADODB.Connection
            ' Short timeouts keep the UI from hanging long on an unreachable database file.
            Polaczenie.ConnectionTimeout = 3
            Polaczenie.CommandTimeout = 3
            Polaczenie.Open("Driver={Microsoft Access Driver (*.mdb)};Dbq=" _
                            & BazaDanych & ";Uid=" & Uzytkow & ";Pwd=" & Haslo & ";")
            Dim Ado As New ADODB.Recordset
            ' The column order matters: the loop below reads fields by index 0 to 8, and Id at
            ' index 0 is later read from cell 0 as the key of the selected promotion.
            Dim SQL As String = "SELECT `Id`" & vbNewLine & _
                                ", `Nr`" & vbNewLine & _
                                ", `DataOd`" & vbNewLine & _
                                ", `DataDo`" & vbNewLine & _
                                ", `GodzinaOd`" & vbNewLine & _
                                ", `GodzinaDo`" & vbNewLine & _
                                ", IIF(`Stan`=0,'nierozpoczęta',IIF(`Stan`=1,'rozpoczęta',IIF(`Stan`=2,'zakończona','inna')))" & vbNewLine & _
                                ", IIF(`Wariant`=0,'Okresowa',IIF(`Wariant`=1,'Godzinowa','Inna'))" & vbNewLine & _
                                ", `Aktywna`" & vbNewLine & _
                                "FROM `DokPromocje`" & vbNewLine & _
                                "WHERE `DataDo` >= " & DoDb(DateTimePromocjeOd) & vbNewLine & _
                                "  AND `DataOd` <= " & DoDb(DateTimePromocjeDo) & vbNewLine
            If CheckTylkoAktywneProm.Checked Then
                SQL &= "  AND `Aktywna` = 1" & vbNewLine
            End If
            Ado.Open(SQL, Polaczenie)
            ' With no promotions nothing can be selected, so the items grid is emptied here.
            If Not Ado.EOF Then
                While Not Ado.EOF
                    Dim Obj(8) As Object
                    For w As Integer = 0 To 8
                        ' Fields 2 and 3 are shown as short dates and fields 4 and 5 as short
                        ' times, in the current culture's format.
                        If w = 2 Or w = 3 Then
                            Obj(w) = CDate(Ado.Fields(w).Value).ToShortDateString
                        ElseIf w = 4 Or w = 5 Then
                            Obj(w) = CDate(Ado.Fields(w).Value).ToShortTimeString
                        Else
                            Obj(w) = Ado.Fields(w).Value
                        End If
                    Next
                    DataGridViewPromocje.Rows.Add(Obj)
                    Ado.MoveNext()
                End While
            Else
                DataGridViewTowary.Rows.Clear()
            End If
            Ado.Close()
            Polaczenie.Close()
        Catch ex As Exception

        End Try
        ' Called whether or not the query succeeded; it exits early unless exactly one row is
        ' selected.
        ListaTowarowPromocyjnych()
    End Sub

    ''' <summary>
    ''' Produces an Access date literal; the escaped slashes stay literal instead of becoming the
    ''' culture's date separator, and the time of day is dropped. For example, the 5th of March
    ''' gives "#03/05/" plus the two-digit year and "#".
    ''' </summary>
    Public Function DoDb(ByRef DataCzas As DateTimePicker) As String
        Return DataCzas.Value.ToString("#MM\/dd\/yy#")
    End Function

    ''' <summary>
    ''' The minimum sizes are set before SplitterDistance so that the new distance, half the width
    ''' or height, fits the new limits.
    ''' </summary>
    Private Sub SplitContainerPromocje_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SplitContainerPromocje.MouseDoubleClick
        If SplitContainerPromocje.Orientation = Orientation.Horizontal Then
            SplitContainerPromocje.Orientation = Orientation.Vertical
            SplitContainerPromocje.Panel1MinSize = 340
            SplitContainerPromocje.Panel2MinSize = 25
            SplitContainerPromocje.SplitterDistance = SplitContainerPromocje.Width / 2
        Else
            SplitContainerPromocje.Orientation = Orientation.Horizontal
            SplitContainerPromocje.Panel1MinSize = 25
            SplitContainerPromocje.Panel2MinSize = 25
            SplitContainerPromocje.SplitterDistance = SplitContainerPromocje.Height / 2
        End If
    End Sub

    ''' <summary>
    ''' Both events lead to the same reload; the cached promotion id keeps repeated events from
    ''' querying the database again.
    ''' </summary>
    Private Sub DataGridViewPromocje_CellEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridViewPromocje.CellEnter, DataGridViewPromocje.SelectionChanged
        ListaTowarowPromocyjnych()
    End Sub

    ''' <summary>
    ''' The id is stored only after a successful load, so a failed query is tried again on the next
    ''' selection event.
    ''' </summary>
    Private Sub ListaTowarowPromocyjnych()
        If Not Zaladowane Then Exit Sub
        If DataGridViewPromocje.SelectedRows.Count <> 1 Then Exit Sub
        If IdOstatniejPromocji = DataGridViewPromocje.SelectedRows(0).Cells(0).Value Then Exit Sub
        DataGridViewTowary.Rows.Clear()
        Try
            Dim Polaczenie As New ADODB.Connection
            Polaczenie.ConnectionTimeout = 3
            Polaczenie.CommandTimeout = 3
            Polaczenie.Open("Driver={Microsoft Access Driver (*.mdb)};Dbq=" _
                            & BazaDanych & ";Uid=" & Uzytkow & ";Pwd=" & Haslo & ";")
            Dim Ado As New ADODB.Recordset
            ' The query returns 13 columns (indexes 0 to 12) that match the loop and the grid. The
            ' constant Drukuj fills checkbox column 1. CenaJedn adds 0.00000001 before rounding to
            ' two places, e.g. 2.01 / 2 = 1.005 becomes 1.00500001 and rounds to 1.01. IdVATs
            ' values outside the five listed give an empty VAT label.
            Dim SQL As String = "SELECT `h`.`Id`" & vbNewLine & _
                                ", True AS `Drukuj`" & vbNewLine & _
                                ", `t`.`Nazwa`" & vbNewLine & _
                                ", `h`.`ce_pr`" & vbNewLine & _
                                ", `t`.`KodPaskowy`" & vbNewLine & _
                                ", `t`.`Kod`" & vbNewLine & _
                                ", `j`.`Nazwa` AS `jednostka`" & vbNewLine & _
                                ", `t`.`Gramatura` AS `przelicznik`" & vbNewLine & _
                                ", ROUND(`h`.`ce_pr` / `t`.`Gramatura` + 0.00000001,2) AS `CenaJedn`" & vbNewLine & _
                                ", `h`.`ce_pp`" & vbNewLine & _
                                ",  IIF(`t`.`IdVATs` = 13, '23%', IIF(`t`.`IdVATs` = 14, '8%', IIF(`t`.`IdVATs` = 4, '0%', IIF(`t`.`IdVATs` = 9, '5%', IIF(`t`.`IdVATs` = 5, 'zw.', ''))))) AS `stawka_vat`" & vbNewLine
            ' With LSP set, the "producent" column shows the L, P and S quantities from Towary
            ' instead of a producer name; the alias keeps it at index 11 either way.
            If LSP Then
                SQL &= ", 'L: ' + STR(`t`.`LimitDolny`) + ', P: ' + STR(`t`.`OpakowanieZbiorcze`) + ', S: ' + STR(`t`.`Ilosc`) AS `producent`" & vbNewLine
            Else
                SQL &= ", `p`.`Nazwa` AS `producent`" & vbNewLine
            End If
            ' Access requires nested parentheses to chain several joins; the LEFT JOIN on J2 keeps
            ' items that have no second unit, leaving JM2 Null.
            SQL &= ", `J2`.`Nazwa` AS `JM2`" & vbNewLine & _
                    "FROM (((`HistoriaPromocje` AS `h`" & vbNewLine & _
                    "INNER JOIN `Towary` AS `t` ON `h`.`IdTowaru` = `t`.`Id`)" & vbNewLine & _
                    "INNER JOIN  `Jednostki` AS `J`  ON `T`.`IdJednostki` = `J`.`Id` )" & vbNewLine & _
                    "LEFT JOIN  `Jednostki` AS `J2` ON `T`.`IdJedNorm` = `J2`.`Id` )" & vbNewLine
            ' The text of PozProducenta becomes the rest of MID's argument list, and
            ' classification entries with Id '000' are excluded from the match.
            If Not LSP Then
                SQL &= "LEFT JOIN  (" & vbNewLine & _
                       "	SELECT `K`.`Id`, `K`.`Nazwa`" & vbNewLine & _
                       "	FROM `Klasyfikacja2` AS `K`" & vbNewLine & _
                       "	WHERE `K`.`IdKlasyfikacja` = " & IdProducenta & " AND `K`.`Id` <> '000'" & vbNewLine & _
                       "			) AS `p` ON MID(`t`.`Klasyfikacja`," & PozProducenta & ") = `p`.`Id`" & vbNewLine
            End If
            ' Filters by the Id in cell 0 of the single selected promotion row.
            SQL &= "WHERE IdDokPromocje = " & DataGridViewPromocje.SelectedRows(0).Cells(0).Value & vbNewLine
            Ado.Open(SQL, Polaczenie)
            While Not Ado.EOF
                Dim Obj(12) As Object
                For w As Integer = 0 To 12
                    ' Prices and the unit price are shown with two decimals and the conversion
                    ' factor with three; CDec needs a numeric value in these columns.
                    If w = 3 Or w = 8 Or w = 9 Then
                        Obj(w) = CDec(Ado.Fields(w).Value).ToString("0.00")
                    ElseIf w = 7 Then
                        Obj(w) = CDec(Ado.Fields(w).Value).ToString("0.000")
                    Else
                        Obj(w) = Ado.Fields(w).Value
                    End If
                Next
                DataGridViewTowary.Rows.Add(Obj)
                Ado.MoveNext()
            End While
            Ado.Close()
            Polaczenie.Close()
            IdOstatniejPromocji = DataGridViewPromocje.SelectedRows(0).Cells(0).Value
            ' The query sets every print flag to True, so the toggle is reset to its checked state
            ' to match.
            CheckOdznacz.Text = "Odznacz wszystkie"
            CheckOdznacz.Checked = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sets the print checkbox in column 1 of every item row to the toggle's state and changes the
    ''' caption to the opposite action.
    ''' </summary>
    Private Sub CheckOdznacz_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckOdznacz.CheckedChanged
        If CheckOdznacz.Checked Then
            CheckOdznacz.Text = "Odznacz wszystkie"
        Else
            CheckOdznacz.Text = "Zaznacz wszystkie"
        End If
        For Each Wier As DataGridViewRow In DataGridViewTowary.Rows
            Wier.Cells(1).Value = CheckOdznacz.Checked
        Next
    End Sub

End Class
