' Loads the form's saved settings, builds the product-export query and keeps the window layout
' between sessions. On load, configuration values are read from the current user's registry key
' for the application. If the setup is incomplete, unreadable or this machine is not the
' transmission one, the controls are disabled and loading stops early. Otherwise the values set
' option controls and shared fields, and SzukajProducenta fills IdProducenta and PozProducenta,
' which DajSQL later splices into its SQL together with the checkbox states and DajGrupy's group
' filter. Window bounds, grid layouts and splitter positions are restored after that and saved
' again on closing.
Imports System.ComponentModel
Imports ADODB
Imports System.Data.SqlClient
Imports Microsoft.Win32

Partial Public Class FormWeWy
    Inherits System.Windows.Forms.Form

    Private Sub FormWeWy_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PanelWysuwany.BackColor = Color.White
        LblRodzajTransm.Text = ""
        Try
            ' Appending a space before Trim turns a missing value into an empty string, so an
            ' unset folder becomes exactly "\", which the check below catches.
            KatalogPlikow = Trim(OdczytParam("Konfiguracja", "Katalog Plików", "") & " ") + "\"  ' Katalog, w którym powstają pliki m8300 lub m8400 bądź do którego one się przesyła
            BazaDanych = OdczytParam("Konfiguracja", "Baza danych", "")     ' Ścieżka do pliku bazy danych
            Uzytkow = OdczytParam("Konfiguracja", "User", "Admin")
            If KatalogPlikow = "\" Or BazaDanych = "" Then
                MessageBox.Show("Program do ubsługi kolektora danych CPT-8x00 nie jest skonfigurowany" & vbNewLine & _
                                "Uruchom program ""Konfiguracja kolektora CipherLab CPT do współpracy z KC-Firma"" z Menu Start", _
                                "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                BlokujBut()
                Exit Sub
            End If
            ' Collapses the doubled separator when the configured folder already ended in a
            ' backslash: "C:\Dane\" became "C:\Dane\\" and is reduced back to "C:\Dane\". The first
            ' character is kept, so a network path "\\serwer\Dane" keeps its leading "\\".
            KatalogPlikow = Mid(KatalogPlikow, 1, 1) & Mid(KatalogPlikow, 2).Replace("\\", "\")
            ' Only the exact text "Tak" counts as enabled; any other value, including a missing
            ' one, blocks the form.
            If OdczytParam("Konfiguracja", "Transmisyjny", "") <> "Tak" Then
                MessageBox.Show("Ten komputer nie jest skonfigurowany jako transmisyjny do kolektora.", _
                                "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Information)
                BlokujBut()
                Exit Sub
            End If
            ' An empty or unrecognised device setting falls through to the virtual COM option for
            ' the 8400.
            Select Case OdczytParam("Konfiguracja", "Domyślne urządzenie/port", "")
                Case "8300 RS-232"
                    RadioCom8300RS.Checked = True
                Case "8300 DOK-IR"
                    RadioCom8300Dok.Checked = True
                Case "8400 Bluetooth"
                    RadioCom8400Bt.Checked = True
                Case Else
                    RadioCom8400VCom.Checked = True
            End Select
            ' Every Tak/Nie option is on only for the exact text "Tak". Extra codes default to
            ' "Tak", so they stay on when never configured, while the other options default to
            ' "Nie".
            If OdczytParam("Konfiguracja", "Kody dodatkowe", "Tak") = "Tak" Then
                CheckKodyDod.Checked = True
            Else
                CheckKodyDod.Checked = False
            End If
            If OdczytParam("Konfiguracja", "Kasuj bez pytania", "Nie") = "Tak" Then
                KasujBezPytania = True
            Else
                KasujBezPytania = False
            End If
            If OdczytParam("Konfiguracja", "LSP", "Nie") = "Tak" Then
                LSP = True
            Else
                LSP = False
            End If
            If OdczytParam("Konfiguracja", "Kody krótkie", "Nie") = "Tak" Then
                CheckKodyKrotkie.Checked = True
            Else
                CheckKodyKrotkie.Checked = False
            End If
            If OdczytParam("Konfiguracja", "Towary bez kodu EAN", "Nie") = "Tak" Then
                CheckBezEAN.Checked = True
            Else
                CheckBezEAN.Checked = False
            End If
            ' This only ever sets the flag to True, so when the value is not "Tak" the field keeps
            ' whatever it held before loading.
            If OdczytParam("Konfiguracja", "Wyślij także usunięte", "Nie") = "Tak" Then
                WyslijUsuniete = True
            End If
            If OdczytParam("Konfiguracja", "Tow z wybranych grup", "Nie") = "Tak" Then
                RadioTowZGrup.Checked = True
            Else
                RadioTowWszyst.Checked = True
            End If
            Dim Enc As New Szyfrowanie
            ' A value that cannot be decrypted leaves an empty password, and the database
            ' connections later open with an empty Pwd.
            Try
                Haslo = Enc.Decrypt(OdczytParam("Konfiguracja", "Pass", ""))
            Catch ex As Exception
                Haslo = ""
            End Try

            IdProducenta = OdczytParam("Konfiguracja", "IdProducenta", "")
            PozProducenta = OdczytParam("Konfiguracja", "PozProducenta", "")
            ' Must run after the password and database path are known, because it may open the
            ' database to locate the producer classification.
            SzukajProducenta()
        Catch tryex As Exception
            ' Any failure while reading the configuration disables the controls and returns before
            ' Zaladowane is set, so the group list, grids and layout are never loaded.
            MessageBox.Show("Wystąpił błąd podczas odczytu konfiguracji" & vbNewLine & _
                            "(" & tryex.Message() & ")", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            BlokujBut()
            Exit Sub
        End Try
        DateTimePromocjeDo.Value = Now.AddDays(3)
        ' CheckListaGrup returns at once while this is False, so the flag must be set before that
        ' call.
        Zaladowane = True
        OdczytajPoz(Me)
        CheckListaGrup()
        OdczytajTabele(DataGridViewPromocje, "Promocje")
        OdczytajTabele(DataGridViewTowary, "Towary")
        ' The column menus are built after the grid layouts are read, so each menu check mark
        ' copies the column's Visible state at that moment.
        WczytajKolumnyDoMenuPromocje()
        WczytajKolumnyDoMenuTowary()
        Try
            ' The saved orientation is the enum's ToString, "Vertical" or "Horizontal", as written
            ' on closing. A vertical split keeps at least 340 pixels for the first panel.
            If GetSetting(NazwaApl, "Podział okna", "Orientacja", "Vertical") = "Vertical" Then
                SplitContainerPromocje.Orientation = Orientation.Vertical
                SplitContainerPromocje.Panel1MinSize = 340
                SplitContainerPromocje.Panel2MinSize = 25
            Else
                SplitContainerPromocje.Orientation = Orientation.Horizontal
                SplitContainerPromocje.Panel1MinSize = 25
                SplitContainerPromocje.Panel2MinSize = 25
            End If
            ' The registry names are paired crosswise with the containers, and saving on closing
            ' uses the same pairing. A distance the container rejects raises an exception that is
            ' swallowed, leaving the designer defaults.
            SplitContainerPromocje.SplitterDistance = GetSetting(NazwaApl, "Podział okna", "Podział główny", SplitContainerPromocje.SplitterDistance)
            SplitContainerGlowny.SplitterDistance = GetSetting(NazwaApl, "Podział okna", "Podział promocji", SplitContainerGlowny.SplitterDistance)
        Catch tryex As Exception
        End Try
        ListaPromocji()
    End Sub

    Private Sub FormWeWy_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ZapiszPoz(Me)
        ZapiszTabele(DataGridViewPromocje, "Promocje")
        ZapiszTabele(DataGridViewTowary, "Towary")
        SaveSetting(NazwaApl, "Podział okna", "Orientacja", SplitContainerPromocje.Orientation.ToString)
        SaveSetting(NazwaApl, "Podział okna", "Podział główny", SplitContainerPromocje.SplitterDistance)
        SaveSetting(NazwaApl, "Podział okna", "Podział promocji", SplitContainerGlowny.SplitterDistance)
        ' Raised only after all layout settings have been saved.
        Przerwij = True
    End Sub

    ''' <summary>
    ''' Rebuilds the group checklist from the Grupy table. The list is enabled only when the "from
    ''' selected groups" option is chosen. Any database or conversion error is swallowed, leaving
    ''' the list empty or partly filled.
    ''' </summary>
    Private Sub CheckListaGrup()
        If Not Zaladowane Then Exit Sub
        CheckedListaGrup.Items.Clear()
        CheckedListaGrup.Enabled = RadioTowZGrup.Checked
        Try
            Dim Cn As New ADODB.Connection
            ' Both timeouts are three seconds, so an unreachable database fails quickly instead of
            ' freezing the form.
            Cn.ConnectionTimeout = 3
            Cn.CommandTimeout = 3
            Cn.Open("Driver={Microsoft Access Driver (*.mdb)};Dbq=" & BazaDanych & _
                    ";Uid=" & Uzytkow & ";Pwd=" & Haslo & ";")
            Dim RecSet As New ADODB.Recordset
            Dim SQL As String = "SELECT `Id`, `Nazwa`" & vbNewLine & "FROM `Grupy`" & vbNewLine
            ' Inactive groups are listed only when deleted records are also being sent.
            If Not WyslijUsuniete Then SQL &= "WHERE `Status` = 1" & vbNewLine
            RecSet.Open(SQL, Cn)
            Dim Nazwa As String
            Do While Not RecSet.EOF
                Nazwa = Trim(RecSet.Fields("Nazwa").Value & " ")
                ' Each group's tick state is kept in the registry section "Grupy" under the
                ' trimmed group name as "True" or "False". A missing value means unticked.
                CheckedListaGrup.Items.Add(Nazwa, CType(OdczytParam("Grupy", Nazwa, "False"), Boolean))
                RecSet.MoveNext()
            Loop
            RecSet.Close()
            Cn.Close()
        Catch tryex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Finds where the producer segment sits inside a product's composite classification code. It
    ''' does so only when the registry supplied neither value. Results are written to IdProducenta
    ''' and PozProducenta as "start,length".
    ''' </summary>
    Private Sub SzukajProducenta()
        Dim i As Integer
        If IdProducenta = "" And PozProducenta = "" Then
            Try
                Dim Cn As New ADODB.Connection
                Cn.ConnectionTimeout = 3
                Cn.CommandTimeout = 3
                Cn.Open("Driver={Microsoft Access Driver (*.mdb)};Dbq=" & BazaDanych & _
                        ";Uid=" & Uzytkow & ";Pwd=" & Haslo & ";")

                Dim RecSet As New ADODB.Recordset
                Dim SQL As String = "SELECT `Id`, `Nazwa`, `DlugoscSymbolu`" & vbNewLine & "FROM `Klasyfikacja`" & vbNewLine & _
                                    "ORDER BY `Id`" & vbNewLine
                RecSet.Open(SQL, Cn)
                If RecSet.EOF Then
                    IdProducenta = "0"
                    PozProducenta = "1,3"
                Else
                    ' The start position is 1-based to match Access MID. Each earlier
                    ' classification level adds its symbol length.
                    i = 1
                    Dim Nazwa As String
                    Dim Dlugosc As Integer
                    Do While Not RecSet.EOF
                        Nazwa = Trim(RecSet.Fields("Nazwa").Value & " ")
                        Dlugosc = CInt(RecSet.Fields("DlugoscSymbolu").Value)
                        ' Example: levels of lengths 2 and 3 where the second name starts with
                        ' "Producent". The first row moves i from 1 to 3, the second matches, and
                        ' PozProducenta becomes "3,3", later used as MID(Klasyfikacja,3,3).
                        If Nazwa.ToUpper.StartsWith("PRODUCEN") Then
                            PozProducenta = i.ToString & "," & Dlugosc.ToString
                            IdProducenta = RecSet.Fields("Id").Value
                            Exit Do
                        End If
                        i = i + Dlugosc
                        RecSet.MoveNext()
                    Loop
                    ' No matching name, an empty table or any error all fall back to Id "0" and
                    ' position "1,3".
                    If IdProducenta = "" And PozProducenta = "" Then
                        IdProducenta = "0"
                        PozProducenta = "1,3"
                    End If
                End If
                RecSet.Close()
                Cn.Close()
            Catch ex As Exception
                IdProducenta = "0"
                PozProducenta = "1,3"
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds the product query for the collector. The first SELECT gives one row per product with
    ''' its main barcode, or the product code when that is null. With extra codes on, a UNION adds
    ''' one row per additional barcode. Both SELECTs must keep the same column count and order.
    ''' </summary>
    Private Function DajSQL() As String
        Dim Tekst As String = "SELECT `T`.`Nazwa` AS `nazwa`," & vbNewLine & _
                "  IIF(`T`.`KodPaskowy` IS NULL , `T`.`Kod`,`T`.`KodPaskowy` ) AS `ean`," & vbNewLine & _
                "  `T`.`ce_sb` AS `cena_det`," & vbNewLine & _
                "  `T`.`ce_zn` AS `cena_zak`," & vbNewLine & _
                "  `T`.`Ilosc` AS `stan_mag`," & vbNewLine & _
                "  IIF(`T`.`IdVATs` = 13, '23%', IIF(`T`.`IdVATs` = 14, '8%', IIF(`T`.`IdVATs` = 4, '0%', IIF(`T`.`IdVATs` = 9, '5%', IIF(`T`.`IdVATs` = 5, 'zw.', ''))))) AS `stawka_vat`," & vbNewLine & _
                "  `T`.`Gramatura` AS `przelicznik`," & vbNewLine & _
                "  `J`.`Nazwa` AS `jednostka`," & vbNewLine & _
                "  `T`.`Kod` AS `plu`," & vbNewLine & _
                "  `S`.`DataPz` AS `data_pz`," & vbNewLine & _
                "  `T`.`Wybrany`," & vbNewLine
        ' In LSP mode the producent column carries a text of lower limit, bulk package and stock
        ' instead of a producer name. The producer join is then left out.
        If LSP Then
            Tekst &= "  'L: ' + STR(`T`.`LimitDolny`) + ', P: ' + STR(`T`.`OpakowanieZbiorcze`) + ', S: ' + STR(`T`.`Ilosc`) AS `producent`," & vbNewLine
        Else
            Tekst &= "  `P`.`Nazwa` AS `producent`," & vbNewLine
        End If
        ' The INNER JOIN on units drops products with no matching unit. The grouped subquery
        ' attaches each product's latest receipt date, or null when it has none.
        Tekst &= "  `J2`.`Nazwa` AS `JM2`" & vbNewLine & _
                "FROM (((`Towary` AS `T`" & vbNewLine & _
                "INNER JOIN  `Jednostki` AS `J`  ON `T`.`IdJednostki` = `J`.`Id` )" & vbNewLine & _
                "LEFT JOIN  `Jednostki` AS `J2` ON `T`.`IdJedNorm` = `J2`.`Id` )" & vbNewLine & _
                "LEFT JOIN  (" & vbNewLine & _
                vbTab & "SELECT `W`.`IdTowaru`, MAX(`W`.`DataPrzyjecia`) AS `DataPz`" & vbNewLine & _
                vbTab & "FROM `TowSzczegoly` AS `W`" & vbNewLine & _
                vbTab & "GROUP BY `W`.`IdTowaru`" & vbNewLine & _
                vbTab & vbTab & vbTab & " ) AS `S` ON `T`.`Id` = `S`.`IdTowaru`)" & vbNewLine
        If Not LSP Then
            Tekst &= "LEFT JOIN  (" & vbNewLine & _
                    vbTab & "SELECT `K`.`Id`, `K`.`Nazwa`" & vbNewLine & _
                    vbTab & "FROM `Klasyfikacja2` AS `K`" & vbNewLine & _
                    vbTab & "WHERE `K`.`IdKlasyfikacja` = " & IdProducenta & " AND `K`.`Id` <> '000'" & vbNewLine & _
                    vbTab & vbTab & vbTab & ") AS `P` ON MID(`T`.`Klasyfikacja`," & PozProducenta & ") = `P`.`Id`" & vbNewLine
        End If
        ' WHERE 1 = 1 gives the following AND conditions a clause to attach to when deleted
        ' products are included.
        If WyslijUsuniete Then Tekst &= "WHERE 1 = 1" & vbNewLine Else Tekst &= "WHERE `T`.`Status` = 1" & vbNewLine
        ' Barcode filter by option pair: both ticked means no filter. Products without EAN only
        ' admit codes of at least 8 characters or null. Short codes only require a non-null code.
        ' Neither option requires at least 8 characters.
        If CheckBezEAN.Checked Then
            If Not CheckKodyKrotkie.Checked Then
                Tekst &= " AND (LEN(`T`.`KodPaskowy`) >= 8 OR `T`.`KodPaskowy` IS NULL )" & vbNewLine
            End If
        Else
            If CheckKodyKrotkie.Checked Then
                Tekst &= " AND `T`.`KodPaskowy` IS NOT NULL " & vbNewLine
            Else
                Tekst &= " AND LEN(`T`.`KodPaskowy`) >= 8 " & vbNewLine
            End If
        End If
        Tekst &= DajGrupy()
        If CheckKodyDod.Checked Then
            ' Extra barcodes use their own retail price unless it is 0, then the product's price.
            ' A multiplicity other than 1 prefixes the unit name, for example 6 and "szt" give "6
            ' szt". UNION also removes rows that come out identical.
            Tekst &= "UNION" & vbNewLine & _
                    "SELECT `T`.`Nazwa` AS `nazwa`," & vbNewLine & _
                    "  `K`.`KodKreskowy` AS `ean`," & vbNewLine & _
                    "  IIF(`K`.`ce_sb` = 0 ,`T`.`ce_sb` ,`K`.`ce_sb`) AS `cena_det`," & vbNewLine & _
                    "  `T`.`ce_zn` AS `cena_zak`," & vbNewLine & _
                    "  `T`.`Ilosc` AS `stan_mag`," & vbNewLine & _
                    "  IIF(`T`.`IdVATs` = 13, '23%', IIF(`T`.`IdVATs` = 14, '8%', IIF(`T`.`IdVATs` = 4, '0%', IIF(`T`.`IdVATs` = 9, '5%', IIF(`T`.`IdVATs` = 5, 'zw.', ''))))) AS `stawka_vat`," & vbNewLine & _
                    "  `T`.`Gramatura` AS `przelicznik`," & vbNewLine & _
                    "  IIF(`K`.`Krotnosc` = 1, `J`.`Nazwa`, `K`.`Krotnosc` & ' ' & `J`.`Nazwa`) AS `jednostka`," & vbNewLine & _
                    "  `T`.`Kod` AS `plu`," & vbNewLine & _
                    "  `S`.`DataPz` AS `data_pz`," & vbNewLine & _
                    "  `T`.`Wybrany`," & vbNewLine
            If LSP Then
                Tekst &= "  'L: ' + STR(`T`.`LimitDolny`) + ', P: ' + STR(`T`.`OpakowanieZbiorcze`) + ', S: ' + STR(`T`.`Ilosc`) AS `producent`," & vbNewLine
            Else
                Tekst &= "  `P`.`Nazwa` AS `producent`," & vbNewLine
            End If
            Tekst &= "  `J2`.`Nazwa` AS `JM2`" & vbNewLine & _
                   "FROM ((((`Towary` AS `T`" & vbNewLine & _
                   "INNER JOIN  `Jednostki` AS `J`  ON `T`.`IdJednostki` = `J`.`Id` )" & vbNewLine & _
                   "INNER JOIN  `TowaryKodyKreskowe` AS `K`  ON `T`.`Id` = `K`.`IdTowaru` )" & vbNewLine & _
                   "LEFT JOIN  `Jednostki` AS `J2` ON `T`.`IdJedNorm` = `J2`.`Id` )" & vbNewLine & _
                   "LEFT JOIN  (" & vbNewLine & _
                   vbTab & "SELECT `W`.`IdTowaru`, MAX(`W`.`DataPrzyjecia`) AS `DataPz`" & vbNewLine & _
                   vbTab & "FROM `TowSzczegoly` AS `W`" & vbNewLine & _
                   vbTab & "GROUP BY `W`.`IdTowaru`" & vbNewLine & _
                   vbTab & vbTab & vbTab & " ) AS `S` ON `T`.`Id` = `S`.`IdTowaru`)" & vbNewLine
            If Not LSP Then
                Tekst &= "LEFT JOIN  (" & vbNewLine & _
                        vbTab & "SELECT `K`.`Id`, `K`.`Nazwa`" & vbNewLine & _
                        vbTab & "FROM `Klasyfikacja2` AS `K`" & vbNewLine & _
                        vbTab & "WHERE `K`.`IdKlasyfikacja` = " & IdProducenta & " AND `K`.`Id` <> '000'" & vbNewLine & _
                        vbTab & vbTab & vbTab & ") AS `P` ON MID(`T`.`Klasyfikacja`," & PozProducenta & ") = `P`.`Id`" & vbNewLine
            End If
            Tekst &= "WHERE `K`.`KodKreskowy` IS NOT NULL" & vbNewLine
            If Not WyslijUsuniete Then Tekst &= " AND `T`.`Status` = 1" & vbNewLine
            ' Short extra codes are allowed only when short codes are ticked. The
            ' products-without-EAN option has no effect on this part.
            If Not CheckKodyKrotkie.Checked Then
                Tekst &= " AND LEN(`K`.`KodKreskowy`) >= 8 " & vbNewLine
            End If
            ' The same group filter is repeated because each SELECT of the UNION has its own
            ' WHERE.
            Tekst &= DajGrupy()
        End If
        Return Tekst
    End Function

    ''' <summary>
    ''' Returns text that starts with AND, so it must follow a WHERE clause. Groups are matched by
    ''' name, with single quotes doubled for SQL. With no group ticked, no product passes.
    ''' </summary>
    Private Function DajGrupy() As String
        Dim GrupyWarunki As String = ""
        ' When the checklist is empty, for example after a failed database read, no group filter
        ' is added even though the group option is chosen.
        If RadioTowZGrup.Checked And CheckedListaGrup.Items.Count > 0 Then
            Dim Grupa As Object
            Dim Alternatywa As String = " Nazwa = "
            GrupyWarunki = " AND T.IdGrupy IN ( SELECT Id FROM Grupy WHERE "
            For Each Grupa In CheckedListaGrup.CheckedItems
                ' The first name follows " Nazwa = " and every later one " OR Nazwa = ", producing
                ' a single OR chain.
                GrupyWarunki &= Alternatywa & "'" & Grupa.ToString.Replace("'", "''") & "'"
                Alternatywa = " OR Nazwa = "
            Next
            ' With nothing ticked, the subquery reads WHERE 1 = 0 and matches no group.
            If CheckedListaGrup.CheckedItems.Count = 0 Then GrupyWarunki &= "1 = 0"
            GrupyWarunki &= " ) "
        End If
        Return GrupyWarunki
    End Function

    ''' <summary>
    ''' Writes a string value under the application's key and group in the current user's registry,
    ''' creating the key when it is absent. Errors are passed on to the caller.
    ''' </summary>
    Private Sub ZapiszParam(ByVal Grupa As String, ByVal NazwaParam As String, ByVal WartoscParam As String)
        Try
            Dim Klucz As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\\PELRIMEX\\" & NazwaApl & "\\" & Grupa, RegistryKeyPermissionCheck.ReadWriteSubTree)
            Klucz.SetValue(NazwaParam, WartoscParam)
        Catch tryex As Exception
            Throw tryex
        End Try
    End Sub

    ''' <summary>
    ''' A missing key or a missing value both return the given default. The value is converted to
    ''' String on return. Errors go to the caller, which for FormWeWy_Load means its outer handler
    ''' blocking the form.
    ''' </summary>
    Private Function OdczytParam(ByVal Grupa As String, ByVal NazwaParam As String, ByVal WartoscDomyslna As String) As String
        Try
            Dim Klucz As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\\PELRIMEX\\" & NazwaApl & "\\" & Grupa, False)
            If Klucz Is Nothing Then
                OdczytParam = WartoscDomyslna
            Else
                OdczytParam = Klucz.GetValue(NazwaParam, WartoscDomyslna)
            End If
        Catch tryex As Exception
            Throw tryex
        End Try
    End Function

    Private Sub WczytajKolumnyDoMenuPromocje()
        For Each Kolj As DataGridViewColumn In DataGridViewPromocje.Columns
            Dim Opc As New ToolStripMenuItem
            Opc.Checked = Kolj.Visible
            ' The column index is encoded in the item name so the click handler can map the item
            ' back to its column.
            Opc.Name = "KolumnaToolStripMenuItem" & Kolj.Index
            Opc.Size = New System.Drawing.Size(152, 24)
            Opc.Text = Kolj.HeaderText
            KolumnyPromocjeToolStripMenuItem.DropDownItems.Add(Opc)
            AddHandler Opc.Click, AddressOf KolumnaPromocjeToolStripMenuItem_Click
        Next
    End Sub

    Private Sub KolumnaPromocjeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Opc As ToolStripMenuItem = sender
        ' The check mark is toggled here by hand, and the column visibility then follows it.
        Opc.Checked = Not Opc.Checked
        For Each Kolj As DataGridViewColumn In DataGridViewPromocje.Columns
            ' The name with its prefix removed leaves the index text, which is compared
            ' numerically with the column index.
            If Kolj.Index = Opc.Name.Replace("KolumnaToolStripMenuItem", "") Then
                Kolj.Visible = Opc.Checked
                Exit For
            End If
        Next
    End Sub

    Private Sub WczytajKolumnyDoMenuTowary()
        For Each Kolj As DataGridViewColumn In DataGridViewTowary.Columns
            Dim Opc As New ToolStripMenuItem
            Opc.Checked = Kolj.Visible
            Opc.Name = "KolumnaToolStripMenuItem" & Kolj.Index
            Opc.Size = New System.Drawing.Size(152, 24)
            Opc.Text = Kolj.HeaderText
            KolumnyTowaryToolStripMenuItem.DropDownItems.Add(Opc)
            AddHandler Opc.Click, AddressOf KolumnaTowaryToolStripMenuItem_Click
        Next
    End Sub

    Private Sub KolumnaTowaryToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Opc As ToolStripMenuItem = sender
        Opc.Checked = Not Opc.Checked
        For Each Kolj As DataGridViewColumn In DataGridViewTowary.Columns
            ' Same index matching as the promotions menu, applied to the products grid.
            If Kolj.Index = Opc.Name.Replace("KolumnaToolStripMenuItem", "") Then
                Kolj.Visible = Opc.Checked
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Bounds are stored only in the normal state, so a maximised or minimised size never replaces
    ''' the restore size. The state itself is always stored as an integer.
    ''' </summary>
    Public Sub ZapiszPoz(ByRef Formul As Form)
        If Formul.WindowState = FormWindowState.Normal Then
            SaveSetting(NazwaApl, Formul.Name, "Left", Formul.Left)
            SaveSetting(NazwaApl, Formul.Name, "Top", Formul.Top)
            SaveSetting(NazwaApl, Formul.Name, "Width", Formul.Width)
            SaveSetting(NazwaApl, Formul.Name, "Height", Formul.Height)
        End If
        SaveSetting(NazwaApl, Formul.Name, "WindowState", CInt(Formul.WindowState))
    End Sub

    Public Sub OdczytajPoz(ByRef Formul As Form)
        Dim Lewo As Integer = Formul.Left
        Dim Gora As Integer = Formul.Top
        Dim Szer As Integer = Formul.Width
        Dim Wys As Integer = Formul.Height
        Try
            ' The current bounds act as defaults for any value never saved.
            Formul.Left = GetSetting(NazwaApl, Formul.Name, "Left", Lewo)
            Formul.Top = GetSetting(NazwaApl, Formul.Name, "Top", Gora)
            Formul.Width = GetSetting(NazwaApl, Formul.Name, "Width", Szer)
            Formul.Height = GetSetting(NazwaApl, Formul.Name, "Height", Wys)
            ' With no saved state the empty default cannot be converted and throws. The handler
            ' then restores the original bounds and normal state, which is what happens on a first
            ' run.
            Formul.WindowState = GetSetting(NazwaApl, Formul.Name, "WindowState", "")
        Catch ex As Exception
            Formul.Left = Lewo
            Formul.Top = Gora
            Formul.Width = Szer
            Formul.Height = Wys
            Formul.WindowState = FormWindowState.Normal
        End Try
    End Sub

    ''' <summary>
    ''' Used whenever configuration is missing or invalid, so no transfer or printing can start.
    ''' </summary>
    Private Sub BlokujBut()
        PanelGora.Enabled = False
        PanelWew.Enabled = False
        ButDrukuj.Enabled = False
    End Sub

    Private Sub OdBlokujBut()
        PanelGora.Enabled = True
        PanelWew.Enabled = True
        ButDrukuj.Enabled = True
    End Sub

End Class
