Imports System.Reflection
Imports CPT8x00_WyslijOdbierz

Public Class WyslijOdbierz_Testy
    Inherits Srodowisko

    Private Shared ReadOnly SokRekord As String = "5901234567890" & "Sok jabłkowy".PadRight(80) & "3.50    2.10    10.000    23% szt       S1      1.000   T2026-12-01 09:30:00"

    ''' <summary>
    ''' A shorthand for Okno with FormWeWy. It takes no Plik, so any file dialog would be cancelled.
    ''' </summary>
    Private Function WeWy(ByVal Praca As Action(Of FormWeWy), Optional ByVal Odpowiedz As Func(Of String, DialogResult) = Nothing) As List(Of String)
        Return Okno(Praca, Odpowiedz)
    End Function

    ''' <summary>
    ''' Returns one column's cell values as strings, with CStr turning an empty cell into Nothing.
    ''' </summary>
    Private Shared Function Kolumna(ByVal Tabela As DataGridView, ByVal Nr As Integer) As String()
        Return Tabela.Rows.Cast(Of DataGridViewRow).Select(Function(w) CStr(w.Cells(Nr).Value)).ToArray()
    End Function

    ''' <summary>
    ''' Calls a protected On… method of Control through reflection. This simulates keys and mouse
    ''' clicks that PerformClick cannot produce.
    ''' </summary>
    Private Shared Sub Wywolaj(ByVal Kontrolka As Control, ByVal Metoda As String, ByVal Argument As EventArgs)
        GetType(Control).GetMethod(Metoda, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Kontrolka, {Argument})
    End Sub

    <Fact>
    Public Sub W1_StartOdczytujeUstawienia()
        Ustaw("Kody krótkie", "Tak", "Kody dodatkowe", "Nie", "Tow z wybranych grup", "Tak", "Domyślne urządzenie/port", "8300 DOK-IR")
        UstawW("Grupy", "Napoje", "True", "Słodycze", "False")
        ' Layout values are stored with SaveSetting under the program's name, in the same sections
        ' the base constructor clears.
        For Each Para As String() In {({"FormWeWy", "Width", "900"}), ({"FormWeWy", "WindowState", "0"}), ({"Szerokość kolumn", "Promocje_Nazwa", "150"}), ({"Podział okna", "Orientacja", "Horizontal"})}
            SaveSetting(NazwaApl, Para(0), Para(1), Para(2))
        Next
        WeWy(Sub(Okno)
                 Assert.True(Okno.RadioCom8300Dok.Checked)
                 Assert.True(Okno.CheckKodyKrotkie.Checked)
                 Assert.False(Okno.CheckKodyDod.Checked)
                 Assert.True(Okno.RadioTowZGrup.Checked)
                 ' As in Konfig, the inactive group Wycofane is not listed.
                 Assert.Equal({"Napoje", "Słodycze"}, Okno.CheckedListaGrup.Items.Cast(Of String))
                 Assert.Equal({"Napoje"}, Okno.CheckedListaGrup.CheckedItems.Cast(Of String))
                 ' PROM/3 ended 20 days ago and does not appear, even with the active-only filter
                 ' off.
                 Assert.Equal({"PROM/1", "PROM/2"}, Kolumna(Okno.DataGridViewPromocje, 1))
                 Assert.Equal({"Tymbark", "Wedel"}, Kolumna(Okno.DataGridViewTowary, 11))
                 Assert.Equal(900, Okno.Width)
                 Assert.Equal(150, Okno.Nazwa.Width)
                 Assert.Equal(Orientation.Horizontal, Okno.SplitContainerPromocje.Orientation)
             End Sub)
        Assert.Empty(Teksty)
    End Sub

    <Fact>
    Public Sub W1_BezKonfiguracjiPrzyciskiZablokowane()
        Ustaw("Baza danych", "")
        ' An empty database path leaves the form unconfigured, so the panels and the print button
        ' stay disabled behind a single message.
        WeWy(Sub(Okno) Assert.False(Okno.PanelGora.Enabled Or Okno.PanelWew.Enabled Or Okno.ButDrukuj.Enabled))
        Assert.StartsWith("Program do ubsługi kolektora danych CPT-8x00 nie jest skonfigurowany", Teksty.Single())
        Ustaw("Baza danych", Baza, "Transmisyjny", "Nie")
        WeWy(Sub(Okno) Assert.False(Okno.PanelGora.Enabled))
        Assert.Equal("Ten komputer nie jest skonfigurowany jako transmisyjny do kolektora.", Teksty.Single())
    End Sub

    <Fact>
    Public Sub W2_StatusIZegarKolektora()
        Kolektor("DOK|PZ|AP-M8N|130", "POZ|5901234567890|12")
        Zapytaj("SYS-DATE:2020-01-01")
        WeWy(Sub(Okno)
                 Okno.ButStatus.PerformClick()
                 Assert.Equal("KOL-0001", Okno.LblNumerSeryjny.Text)
                 Assert.Equal("PCM ver.2", Okno.LblWersjaProgramu.Text)
                 Assert.Equal("0", Okno.LblIleTowarow.Text)
                 ' The count is 2 because each DOK line and each POZ line counts as one
                 ' transaction.
                 Assert.Equal("2", Okno.LblIleTransakcji.Text)
                 Assert.Equal("16000000", Okno.LblWolnaPamiec.Text)
                 Assert.Equal("---", Okno.LblDataBazyDanychKolekt.Text)
                 Assert.StartsWith("2020-01-01", Okno.LblDataSystKolektora.Text)
             End Sub)
        Assert.StartsWith("Czas systemowy kolektora różni się od czasu w komputerze.", Teksty.Single())
        Assert.Contains("System date:" & Now.ToString("yyyy-MM-dd"), Zapytaj("STATUS"))
    End Sub

    <Fact>
    Public Sub W2_NieznanyProgramKolektora()
        ProgramKolektora = "Inny ver.1"
        Kolektor()
        WeWy(Sub(Okno) Okno.ButStatus.PerformClick())
        Assert.Equal({"Nieobsługiwana wersja oprogramowania w kolektorze"}, Teksty)
    End Sub

    <Fact>
    Public Sub W3_OdbiorDokumentow()
        Kolektor("DOK|PZ|AP-M8N|130", "POZ|5901234567890|12", "POZ|5907777777777|1", "DOK|Własny dok.|TT|127", "POZ|123|4")
        WeWy(Sub(Okno) Okno.ButOdbierz.PerformClick())
        Assert.Equal({"Odczyt zakończony powodzeniem"}, Teksty)
        ' A document of type "Własny dok." is saved under name and number only. Other types are
        ' prefixed with their type. Each line is "barcode,quantity" ending in CRLF.
        Assert.Equal("123,4" & vbCrLf, File.ReadAllText(Path.Combine(Katalog, "nowe", "TT 127.txt")))
        Assert.Equal("5901234567890,12" & vbCrLf & "5907777777777,1" & vbCrLf, File.ReadAllText(Path.Combine(Katalog, "nowe", "PZ AP-M8N 130.txt")))
        Assert.Contains("Transactions:0", Zapytaj("STATUS"))
        ' No collector: the buttons are enabled again.
        Zatrzymaj()
        WeWy(Sub(Okno)
                 Okno.ButOdbierz.PerformClick()
                 ' The failed receipt still has to re-enable the panel and the print button.
                 Assert.True(Okno.PanelGora.Enabled And Okno.ButDrukuj.Enabled)
             End Sub)
    End Sub

    <Fact>
    Public Sub W4_WyslanieWszystkichTowarow()
        Kolektor()
        ' The program writes Błędne_kody.txt to Inwent beside the test host. ObokProgramu has that
        ' folder removed after the test.
        Dim Bledne As String = Path.Combine(Directory.CreateDirectory(ObokProgramu("Inwent")).FullName, "Błędne_kody.txt")
        WeWy(Sub(Okno)
                 Okno.ButWyslijWszystko.PerformClick()
                 ' The second send finds products already in the collector. It asks, gets Yes, and
                 ' again reports 3 added.
                 Okno.ButWyslijWszystko.PerformClick()
             End Sub)
        Assert.Equal(3, Teksty.Count)
        Assert.EndsWith("Liczba towarów dodanych: 3" & vbCrLf & "Liczba towarów zaktualizowanych: 0", Teksty(0))
        Assert.StartsWith("Wybrano wysłanie wszystkich aktywnych towarów, a w kolektorze znajdują się już jakieś towary.", Teksty(1))
        Assert.EndsWith("Liczba towarów dodanych: 3" & vbCrLf & "Liczba towarów zaktualizowanych: 0", Teksty(2))
        Dim Zapisane As String() = Rekordy()
        Assert.Equal(SokRekord, Zapisane(0))
        ' The three records are Sok, its additional code 5901234567906 and Czekolada. Bułka has no
        ' barcode, Guma's 12345 is too short, Oranżada is inactive and Woda's barcode is too long.
        Assert.Equal({"5901234567906", "5907777777777"}, Zapisane.Skip(1).Select(Function(r) r.Substring(0, 13)))
        Assert.Contains("Za długi kod: 59012345678901234 (Woda )", File.ReadAllText(Bledne))
        Dim Kopia As String() = File.ReadAllLines(KopiaBazy)
        Assert.Contains("Date DB:" & Kopia(0), Zapytaj("STATUS"))
        Assert.Equal(Zapisane, Kopia.Skip(1).OrderBy(Function(r) r, StringComparer.Ordinal))
    End Sub

    <Fact>
    Public Sub W4_BladWysylaniaOdblokowujeOkno()
        Ustaw("Tow z wybranych grup", "Tak")
        ' With the group filter on and Napoje unchecked, nothing is selected to send.
        UstawW("Grupy", "Napoje", "False")
        Kolektor()
        WeWy(Sub(Okno) Okno.ButWyslijWszystko.PerformClick())
        Assert.Equal({"Brak danych do wysłania"}, Teksty)
        Ustaw("Tow z wybranych grup", "Nie")
        ' A NULL retail price makes the send fail. The window must then be unlocked and the
        ' transfer label cleared.
        SQL("UPDATE Towary SET ce_sb = NULL WHERE Id = 1;")
        WeWy(Sub(Okno)
                 Okno.ButWyslijWszystko.PerformClick()
                 Assert.True(Okno.PanelGora.Enabled And Okno.ButDrukuj.Enabled)
                 Assert.Equal("", Okno.LblRodzajTransm.Text)
             End Sub)
        Assert.StartsWith("Wystąpił błąd podczas wysyłania danych z bazy do kolektora", Teksty.Single())
    End Sub

    <Fact>
    Public Sub W5_WyslanieZmian()
        Kolektor()
        WeWy(Sub(Okno)
                 Okno.ButWyslijZmiany.PerformClick()
                 SQL("UPDATE Towary SET ce_sb = 3.75 WHERE Id = 1;")
                 Okno.ButWyslijZmiany.PerformClick()
                 Okno.ButWyslijZmiany.PerformClick()
             End Sub)
        Assert.EndsWith("dodanych: 3" & vbCrLf & "Liczba towarów zaktualizowanych: 0", Teksty(0))
        ' Changing the price of product 1 updates 2 records: its barcode and its additional code,
        ' both starting with 590123456.
        Assert.EndsWith("dodanych: 0" & vbCrLf & "Liczba towarów zaktualizowanych: 2", Teksty(1))
        Assert.EndsWith("dodanych: 0" & vbCrLf & "Liczba towarów zaktualizowanych: 0", Teksty(2))
        ' Offset 93 is where the 8-character price field starts, as traced in SokRekord.
        Assert.All(Rekordy().Where(Function(r) r.StartsWith("590123456")), Sub(r) Assert.Equal("3.75    ", r.Substring(93, 8)))
    End Sub

    <Fact>
    Public Sub W5_KopiaBazyTylkoGdyDataZgodnaZKolektorem()
        Kolektor()
        WeWy(Sub(Okno)
                 Okno.ButWyslijWszystko.PerformClick()
                 ' The Sok line is removed from the local copy, so the next send of changes counts
                 ' it as changed (1 updated).
                 File.WriteAllLines(KopiaBazy, File.ReadAllLines(KopiaBazy).Where(Function(l) Not l.StartsWith("5901234567890")))
                 Okno.ButWyslijZmiany.PerformClick()
                 File.WriteAllLines(KopiaBazy, File.ReadAllLines(KopiaBazy).Where(Function(l) Not l.StartsWith("5901234567890")))
                 ' After the collector's database date changes, the copy no longer matches and the
                 ' next send updates nothing. Teksty(0) is the send-all message.
                 Zapytaj("DATE-DB:2001-01-01 00:00:00")
                 Okno.ButWyslijZmiany.PerformClick()
             End Sub)
        Assert.EndsWith("zaktualizowanych: 1", Teksty(1))
        Assert.EndsWith("zaktualizowanych: 0", Teksty(2))
    End Sub

    <Fact>
    Public Sub W6_Synchronizacja()
        Kolektor("DOK|Inwent|TT|12", "POZ|5907777777777|3")
        WeWy(Sub(Okno) Okno.ButSynchronizuj.PerformClick())
        Assert.StartsWith("Transmisja zakończona pomyślnie", Teksty.Single())
        ' Synchronising receives documents first; the Inwent type is saved with the "Inw." prefix.
        ' It then clears the transactions and sends the 3 products.
        Assert.Equal("5907777777777,3" & vbCrLf, File.ReadAllText(Path.Combine(Katalog, "nowe", "Inw. TT 12.txt")))
        Assert.Contains("Transactions:0", Zapytaj("STATUS"))
        Assert.Equal(3, Rekordy().Length)
    End Sub

    <Fact>
    Public Sub W7_KasowanieBazyKolektora()
        Kolektor()
        WeWy(Sub(Okno)
                 Okno.ButWyslijWszystko.PerformClick()
                 Okno.ButKasujBaze.PerformClick()
             End Sub)
        ' Skip(1) drops the message from the send-all. The confirmation shows the record count,
        ' and erasing resets the database date to 2000-01-01.
        Assert.Equal({"Czy na pewno chcesz skasować bazę danych w pamięci kolektora?" & vbCrLf & "Liczba towarów: 3", "Kasowanie zakończone powodzeniem"}, Teksty.Skip(1))
        Dim Status As String = Zapytaj("STATUS")
        Assert.Contains("Records DB:0", Status)
        Assert.Contains("Date DB:2000-01-01 00:00:00", Status)
    End Sub

    <Fact>
    Public Sub W8_KasowanieDokumentowKolektora()
        Kolektor("DOK|PZ|AP-M8N|130", "POZ|5901234567890|12")
        WeWy(Sub(Okno) Okno.ButKasujDokumenty.PerformClick())
        ' The confirmation counts both the DOK line and the POZ line, giving 2.
        Assert.Equal({"Czy na pewno chcesz skasować dokumenty w pamięci kolektora?" & vbCrLf & "Liczba transakcji (dokumentów i ich pozycji): 2", "Kasowanie zakończone powodzeniem"}, Teksty)
        Assert.Contains("Transactions:0", Zapytaj("STATUS"))
    End Sub

    <Fact>
    Public Sub W9_Promocje()
        WeWy(Sub(Okno)
                 ' Row 1 is PROM/2, which holds only Czekolada at the promotional price from
                 ' HistoriaPromocje.
                 Okno.DataGridViewPromocje.CurrentCell = Okno.DataGridViewPromocje.Rows(1).Cells(1)
                 Assert.Equal({"Czekolada"}, Kolumna(Okno.DataGridViewTowary, 2))
                 Assert.Equal({"4.50"}, Kolumna(Okno.DataGridViewTowary, 3))
                 Okno.CheckTylkoAktywneProm.Checked = True
                 Assert.Equal({"PROM/1"}, Kolumna(Okno.DataGridViewPromocje, 1))
                 Assert.Equal({"Sok jabłkowy", "Czekolada"}, Kolumna(Okno.DataGridViewTowary, 2))
                 Okno.CheckTylkoAktywneProm.Checked = False
                 ' Clearing the filter keeps the current promotion's products in view.
                 Assert.Equal({"Sok jabłkowy", "Czekolada"}, Kolumna(Okno.DataGridViewTowary, 2))
                 Okno.CheckOdznacz.Checked = False
                 Assert.Equal({"False", "False"}, Kolumna(Okno.DataGridViewTowary, 1))
                 ' Unchecking CheckOdznacz clears every check in column 1 and relabels the box.
                 Assert.Equal("Zaznacz wszystkie", Okno.CheckOdznacz.Text)
                 Okno.CheckOdznacz.Checked = True
                 Assert.Equal({"True", "True"}, Kolumna(Okno.DataGridViewTowary, 1))
             End Sub)
    End Sub

    <Fact>
    Public Sub W10_DrukEtykiet()
        Kolektor()
        WeWy(Sub(Okno)
                 ' Row 1 (Czekolada) is unchecked, so the button prints only Sok. Enter on row 1
                 ' then prints Czekolada alone, which makes 2 lines.
                 Okno.DataGridViewTowary.Rows(1).Cells(1).Value = False
                 Okno.ButDrukuj.PerformClick()
                 Okno.DataGridViewTowary.CurrentCell = Okno.DataGridViewTowary.Rows(1).Cells(2)
                 Wywolaj(Okno.DataGridViewTowary, "OnKeyDown", New KeyEventArgs(Keys.Enter))
             End Sub)
        Assert.Empty(Teksty)
        Dim Etykieta As String() = File.ReadAllLines(Etykiety)
        Assert.Equal(2, Etykieta.Length)
        Assert.StartsWith("5901234567890Sok jabłkowy ", Etykieta(0))
        ' The label carries the PROM/1 price of 2.99 and ends with the producer name padded to 25.
        Assert.EndsWith("2.99    0.00    0.000     23% szt       S1      1.000   " & Space(20) & "Tymbark".PadRight(25), Etykieta(0))
        Assert.StartsWith("5907777777777Czekolada ", Etykieta(1))
    End Sub

    <Fact>
    Public Sub W10_AnulowaniePotwierdzeniaOdblokowujeOkno()
        Kolektor()
        WeWy(Sub(Okno)
                 Okno.CheckPotwierdzKazdaEtyk.Checked = True
                 Okno.ButDrukuj.PerformClick()
                 Assert.True(Okno.PanelGora.Enabled And Okno.ButDrukuj.Enabled)
                 ' Cancelling a confirmation must re-enable the window and leave the serial port
                 ' closed. Only one label reaches the file.
                 Assert.False(Okno.SerialPortCom.IsOpen)
             End Sub, Function(t) DialogResult.Cancel)
        Assert.Single(File.ReadAllLines(Etykiety))
    End Sub

    <Fact>
    Public Sub W10_DrukarkaNiedostepna()
        Etykiety = Path.Combine(Katalog, "brak", "etykiety.txt")
        Kolektor()
        WeWy(Sub(Okno) Okno.ButDrukuj.PerformClick())
        Assert.StartsWith("Brak połączenia z drukarką", Teksty.Single())
    End Sub

    <Fact>
    Public Sub W11_UkladOknaZapisanyIOdtworzony()
        WeWy(Sub(Okno)
                 Dim Pozycja As ToolStripItem = Okno.KolumnyTowaryToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem).First(Function(p) p.Text = "Kod kreskowy")
                 Pozycja.PerformClick()
                 Assert.False(Okno.GridTowaryKodKresk.Visible)
                 Wywolaj(Okno.SplitContainerPromocje, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
                 Assert.Equal(Orientation.Horizontal, Okno.SplitContainerPromocje.Orientation)
                 Dim Lewo As Integer = Okno.PanelWysuwany.Left
                 Okno.ButWysun.PerformClick()
                 Assert.Equal(">", Okno.ButWysun.Text)
                 ' Hiding the panel moves it left and flips the button text to ">".
                 Assert.True(Okno.PanelWysuwany.Left < Lewo)
             End Sub)
        ' The second opening must restore the hidden column, the unchecked menu item and the
        ' orientation.
        WeWy(Sub(Okno)
                 Assert.False(Okno.GridTowaryKodKresk.Visible)
                 Assert.False(CType(Okno.KolumnyTowaryToolStripMenuItem.DropDownItems(4), ToolStripMenuItem).Checked)
                 Assert.Equal(Orientation.Horizontal, Okno.SplitContainerPromocje.Orientation)
             End Sub)
    End Sub

    <Fact>
    Public Sub PrzetworzOdczyt_NumeracjaINazwyPlikow()
        WeWy(Sub(Okno)
                 Directory.CreateDirectory(Path.Combine(Katalog, "nowe"))
                 ' The line numbers jump from 1 to 3, so the read is rejected and no file is
                 ' written.
                 Assert.False(Okno.PrzetworzOdczyt("1:DOK|PZ|A|1" & vbCr & "3:POZ|5901234567890|1" & vbCr & "OK-SEND-TRA" & vbCr))
                 Assert.Empty(Directory.GetFiles(Path.Combine(Katalog, "nowe")))
                 For i As Integer = 1 To 3
                     ' Each pass writes the same name. Slashes become "-", colons ";" and
                     ' asterisks "#", and the spaces are trimmed. An unknown type such as
                     ' "Nieznany" produces no file.
                     Assert.True(Okno.PrzetworzOdczyt("1:DOK|PZ| A/B:C |1*2" & vbCr & "2:POZ|5901234567890|" & i & vbCr & "3:DOK|Nieznany|X|1" & vbCr & "4:POZ|5907777777777|9" & vbCr & "OK-SEND-TRA" & vbCr))
                 Next
             End Sub)
        ' A repeated name gets " - kopia n" added. The third pass, where i = 3, lands in "kopia
        ' 2", which is why that file holds quantity 3.
        Assert.Equal({"PZ A-B;C 1#2 - kopia 1.txt", "PZ A-B;C 1#2 - kopia 2.txt", "PZ A-B;C 1#2.txt"}, Directory.GetFiles(Path.Combine(Katalog, "nowe")).Select(Function(p) Path.GetFileName(p)).OrderBy(Function(n) n))
        Assert.Equal("5901234567890,3" & vbCrLf, File.ReadAllText(Path.Combine(Katalog, "nowe", "PZ A-B;C 1#2 - kopia 2.txt")))
    End Sub

    <Fact>
    Public Sub Rekord_ProducentJM2ILSP()
        ' A program line ending in PJ makes each record carry the producer (25 characters) and a
        ' second unit (8 characters).
        ProgramKolektora = "PCM ver.2 PJ"
        Kolektor()
        WeWy(Sub(Okno) Okno.ButWyslijWszystko.PerformClick())
        Assert.Equal(SokRekord & "Tymbark                  " & "kg      ", Rekordy()(0))
        Ustaw("LSP", "Tak")
        WeWy(Sub(Okno) Okno.ButWyslijWszystko.PerformClick(), Function(t) DialogResult.No)
        ' With LSP on, the producer slot holds the L/P/S text instead, padded to 25.
        Assert.Equal(SokRekord & "L: 2, P: 12, S: 10".PadRight(25) & "kg      ", Rekordy()(0))
    End Sub

End Class
