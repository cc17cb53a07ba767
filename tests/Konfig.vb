Imports System.Text
Imports CPT8x00_Konfig

''' <summary>
''' Tests for the FormKonfig settings window. Each test opens the form through Okno, which clears
''' Teksty first, so an assertion on Teksty after the last Okno call sees only that call's message
''' boxes.
''' </summary>
Public Class Konfig_Testy
    Inherits Srodowisko

    ''' <summary>
    ''' This is where Zapisz installs the program. It is the terminal folder that the base
    ''' constructor stores as the transmission folder, and the file there is named ir_read.exe.
    ''' </summary>
    Private ReadOnly Zainstalowany As String = Path.Combine(Katalog, "terminal", "ir_read.exe")
    ''' <summary>
    ''' CPT8xPRO.exe as built beside the tests. Every install copies it, and byte comparisons check
    ''' against it.
    ''' </summary>
    Private ReadOnly Program As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CPT8xPRO.exe")

    ''' <summary>
    ''' Konfig looks for CPT8xPRO.exe beside the running program, which here is the test host.
    ''' ObokProgramu registers the copy so that Dispose removes it.
    ''' </summary>
    Public Sub New()
        File.Copy(Program, ObokProgramu("CPT8xPRO.exe"), True)
    End Sub

    ''' <summary>
    ''' CheckedListBox item collections are non-generic, so they are cast to strings before
    ''' Assert.Equal compares them. An item that is not a string would throw.
    ''' </summary>
    Private Shared Function Grupy(ByVal Lista As IEnumerable) As String()
        Return Lista.Cast(Of String).ToArray()
    End Function

    <Fact>
    Public Sub K1_StartWypelniaFormularzZRejestru()
        ' The password is stored encrypted, as Konfig itself stores it, so the form must decrypt
        ' it to show "tajne". The port setting overrides the base value of 7 with 9.
        Ustaw("User", "Jan", "Pass", New Szyfrowanie().Encrypt("tajne"), "Numer portu Com dla 8400 VCOM", "9", "LSP", "Tak")
        UstawW("Grupy", "Słodycze", "True")
        Okno(Of FormKonfig)(
            Sub(Okno)
                Assert.Equal(Katalog, Okno.TextKatalogDlaPlikow.Text)
                Assert.Equal(Baza, Okno.TextBazaKCFirma.Text)
                Assert.Equal("Jan", Okno.TextUser.Text)
                Assert.Equal("tajne", Okno.TextPass.Text)
                Assert.Equal(9D, Okno.NumerCom8400VCom.Value)
                ' No 8300 DOK port is stored, so 3 is what the form shows without a value.
                Assert.Equal(3D, Okno.NumerCom8300Dok.Value)
                Assert.True(Okno.RadioCom8400VCom.Checked)
                Assert.True(Okno.CheckLSP.Checked)
                ' Kody dodatkowe is not stored at all, so the box is checked by default.
                Assert.True(Okno.CheckKodyDod.Checked)
                ' Wycofane is absent because its last column in the demo Grupy rows is 0. K5 shows
                ' that it appears only when CheckUsuniete is on.
                Assert.Equal({"Napoje", "Słodycze"}, Grupy(Okno.CheckedListaGrup.Items))
                Assert.Equal({"Słodycze"}, Grupy(Okno.CheckedListaGrup.CheckedItems))
            End Sub)
        Assert.Empty(Teksty)
    End Sub

    <Fact>
    Public Sub K2_ZapisUstawienIInstalacjaProgramu()
        Dim Forma As FormKonfig = Nothing
        Okno(Of FormKonfig)(
            Sub(Okno)
                Forma = Okno
                ' Only these fields change. Everything else keeps the registry values that the
                ' base constructor wrote.
                Okno.TextPass.Text = "tajne"
                Okno.NumerCom8300RS.Value = 4
                Okno.RadioCom8300RS.Checked = True
                Okno.CheckLSP.Checked = True
                Okno.RadioTowZGrup.Checked = True
                ' Index 1 is Słodycze, so the save stores Napoje as "False" and Słodycze as
                ' "True".
                Okno.CheckedListaGrup.SetItemChecked(1, True)
                Okno.ButZapisz.PerformClick()
            End Sub)
        Assert.True(Forma.IsDisposed)
        Assert.StartsWith("Program komunikacyjny został skopiowany do wskazanego folderu.", Teksty.Single())
        Assert.Equal("4", Ustawienie("Numer portu Com dla 8300 RS-232"))
        Assert.Equal("8300 RS-232", Ustawienie("Domyślne urządzenie/port"))
        Assert.Equal("Tak", Ustawienie("LSP"))
        Assert.Equal("Tak", Ustawienie("Tow z wybranych grup"))
        Assert.Equal({"False", "True"}, {Ustawienie("Napoje", "Grupy"), Ustawienie("Słodycze", "Grupy")})
        Assert.NotEqual("tajne", Ustawienie("Pass"))
        ' The password is decrypted with the send/receive program's Szyfrowanie, so the two
        ' assemblies must share one scheme.
        Assert.Equal("tajne", New CPT8x00_WyslijOdbierz.Szyfrowanie().Decrypt(Ustawienie("Pass")))
        Assert.Equal(File.ReadAllBytes(Program), File.ReadAllBytes(Zainstalowany))
    End Sub

    <Fact>
    Public Sub K2_InstalacjaTylkoGdyInnaWersja()
        ' Another version: the FileVersion string in CPT8xPRO.exe's version resource changed.
        Dim Bajty As Byte() = File.ReadAllBytes(Program)
        Dim Wersja As Byte() = Encoding.Unicode.GetBytes("1.0.0.0")
        Dim Poczatek As Integer = Szukaj(Bajty, Wersja, Szukaj(Bajty, Encoding.Unicode.GetBytes("FileVersion"), 0))
        Encoding.Unicode.GetBytes("0.9.0.0").CopyTo(Bajty, Poczatek)
        File.WriteAllBytes(Zainstalowany, Bajty)
        Okno(Of FormKonfig)(Sub(Okno) Okno.ButZapisz.PerformClick())
        ' An older installed version is replaced without any message box.
        Assert.Empty(Teksty)
        Assert.Equal(File.ReadAllBytes(Program), File.ReadAllBytes(Zainstalowany))
        ' The same version, marked by a byte at its end, stays.
        File.WriteAllBytes(Zainstalowany, File.ReadAllBytes(Program).Concat({CByte(7)}).ToArray())
        Okno(Of FormKonfig)(Sub(Okno) Okno.ButZapisz.PerformClick())
        ' The trailing byte 7 survives, which shows that the install compares version strings and
        ' not file contents.
        Assert.Equal(7, File.ReadAllBytes(Zainstalowany).Last())
        ' No terminal folder: said, and the settings are saved all the same.
        Ustaw("Katalog transmisji z kolektorem danych", Path.Combine(Katalog, "brak"))
        Okno(Of FormKonfig)(Sub(Okno) Okno.ButZapisz.PerformClick())
        ' Only one box opens: the save still goes ahead, but the missing folder is reported and
        ' the copy is skipped.
        Assert.StartsWith("Katalog:", Teksty.Single())
        Assert.EndsWith("nie istnieje. Sprawdź lokalizację folderu transmisji w swoim programie.", Teksty.Single())
    End Sub

    ''' <summary>
    ''' This is a linear scan from Od that returns the first index where Wzor starts. Positions near
    ''' the end yield fewer bytes than Wzor and never match, and First throws if there is no match
    ''' at all.
    ''' </summary>
    Private Shared Function Szukaj(ByVal Bajty As Byte(), ByVal Wzor As Byte(), ByVal Od As Integer) As Integer
        Return Enumerable.Range(Od, Bajty.Length - Od).First(Function(i) Bajty.Skip(i).Take(Wzor.Length).SequenceEqual(Wzor))
    End Function

    <Fact>
    Public Sub K3_TestBazyDanych()
        Okno(Of FormKonfig)(
            Sub(Okno)
                ' The demo database counts 4 products with the default options. The second click
                ' points at a file that does not exist.
                Okno.ButTest.PerformClick()
                Okno.TextBazaKCFirma.Text = Path.Combine(Katalog, "brak.DAN")
                Okno.ButTest.PerformClick()
            End Sub)
        Assert.Equal("Test wykonany pomyślnie." & vbNewLine & vbNewLine & "Ilość towarów: 4", Teksty(0))
        Assert.StartsWith("Wystąpił błąd podczas połączenia z bazą danych", Teksty(1))
    End Sub

    <Fact>
    Public Sub K4_TestPortu()
        Kolektor()
        Okno(Of FormKonfig)(
            Sub(Okno)
                Okno.ButTestCom.PerformClick()
                ' Stopping removes the COM7 link, so the second click fails to open the port.
                Zatrzymaj()
                Okno.ButTestCom.PerformClick()
            End Sub)
        Assert.StartsWith("S/N:KOL-0001" & vbCr & "Program:PCM ver.2" & vbCr, Teksty(0))
        Assert.EndsWith("OK-STATUS" & vbCr, Teksty(0))
        Assert.StartsWith("Błąd otwarcia portu", Teksty(1))
    End Sub

    <Fact>
    Public Sub K5_WskazanieBazyIPrzelaczniki()
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)) ' Mono's file dialog opens there
        Okno(Of FormKonfig)(
            Sub(Okno)
                ' The folder is emptied so that picking a database fills it. The form then asks
                ' "Czy folder:", and the default Yes answers that.
                Okno.TextKatalogTransmisjiZKolektorem.Text = ""
                Okno.ButWskazBaze.PerformClick()
                Assert.Equal(Baza, Okno.TextBazaKCFirma.Text)
                ' The form joins the path with a backslash on every platform.
                Assert.Equal(Katalog & "\terminal", Okno.TextKatalogTransmisjiZKolektorem.Text)
                Okno.CheckUsuniete.Checked = True
                Assert.Equal({"Napoje", "Słodycze", "Wycofane"}, Grupy(Okno.CheckedListaGrup.Items))
                ' Turning off the transmission role disables the database group and the port test
                ' and empties the group list.
                Okno.CheckKompTransmis.Checked = False
                Assert.False(Okno.GroupDB.Enabled Or Okno.ButTestCom.Enabled)
                Assert.Empty(Okno.CheckedListaGrup.Items)
                Okno.CheckKompTransmis.Checked = True
                ' A database path that does not exist also leaves the list empty.
                Okno.TextBazaKCFirma.Text = Path.Combine(Katalog, "brak.DAN")
                Assert.Empty(Okno.CheckedListaGrup.Items)
            End Sub, Plik:=Baza)
        ' Teksty(0) is the file dialog, which Plik answered with Baza.
        Assert.Equal("[Plik]", Teksty(0))
        Assert.StartsWith("Czy folder:", Teksty(1))
    End Sub

    <Fact>
    Public Sub DajSQL_OpcjeLiczoneWBazie()
        Okno(Of FormKonfig)(
            Sub(Okno)
                ' Ile sets an option, runs the database test, then restores the option, so each
                ' count is taken against the same baseline. The count is the text after the last
                ' space of the last message.
                Dim Ile = Function(Opcja As CheckBox, Wlaczona As Boolean) As String
                              Opcja.Checked = Wlaczona
                              Okno.ButTest.PerformClick()
                              Opcja.Checked = Not Wlaczona
                              Return Teksty.Last().Substring(Teksty.Last().LastIndexOf(" ") + 1)
                          End Function
                ' The baseline is 4, as in K3. Turning off additional codes drops the count to 3.
                Assert.Equal("4", Ile(Okno.CheckKodyDod, True))
                Assert.Equal("3", Ile(Okno.CheckKodyDod, False))
                Assert.Equal("6", Ile(Okno.CheckKodyKrotkie, True))
                Assert.Equal("5", Ile(Okno.CheckBezEAN, True))
                Assert.Equal("5", Ile(Okno.CheckUsuniete, True))
                ' With the group filter on and no group checked, nothing counts. Checking index 0
                ' (Napoje) then gives 3.
                Okno.RadioTowZGrup.Checked = True
                Assert.Equal("0", Ile(Okno.CheckKodyDod, True))
                Okno.CheckedListaGrup.SetItemChecked(0, True)
                Assert.Equal("3", Ile(Okno.CheckKodyDod, True))
            End Sub)
    End Sub

    <Fact>
    Public Sub SprawdzIlosc_LimitPamieciKolektora()
        ' The recursive CTE inserts Ids 100 to 82574, each with its own code and barcode
        ' (5900000000000 + i), all in group 1.
        SQL("WITH RECURSIVE n(i) AS (SELECT 100 UNION ALL SELECT i + 1 FROM n WHERE i < 82574) " &
            "INSERT INTO Towary (Id, Nazwa, Kod, KodPaskowy, ce_sb, ce_zn, Ilosc, IdVATs, Gramatura, IdJednostki, Wybrany, Status, IdGrupy) " &
            "SELECT i, 'T' || i, 'K' || i, 5900000000000 + i, 1, 1, 1, 13, 1, 1, 0, 1, 1 FROM n;")
        Okno(Of FormKonfig)(Sub(Okno) Okno.ButTest.PerformClick())
        Assert.StartsWith("Test wykonany pomyślnie, ale ilość towarów przekracza zalecaną", Teksty.Single())
        Kolektor()
        Okno(Of CPT8x00_WyslijOdbierz.FormWeWy)(Sub(Okno) Okno.ButWyslijWszystko.PerformClick(), Function(t) DialogResult.No)
        Assert.StartsWith("Wybrana konfiguracja może doprowadzić do przepełnienia pamięci kolektora.", Teksty.Single())
        Assert.Empty(Rekordy())
    End Sub

End Class
