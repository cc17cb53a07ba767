' Loads settings from a per-user registry key into the form's controls, lets the user choose the
' database file, the folders and the serial ports, and writes everything back on save. OdczytParam
' and ZapiszParam are the only code that touches the registry. Flags are stored as the strings
' "Tak" and "Nie", port numbers as text, and the password goes through Szyfrowanie. DajSQL and
' DajGrupy build the product query from the current controls, and TestTow counts its rows over
' ODBC so that saving and the test button can compare the count with the limit in SprawdzIlosc.
' The Zaladowane flag keeps CheckListaGrup away from the database until loading has finished.
' Saving also copies or updates the communication executable from this application's folder into
' the transfer folder, then closes the form.
Option Explicit On

Imports ADODB
Imports Microsoft.Win32
Imports System.Threading
Imports System.IO

Public Class FormKonfig

    ''' <summary>
    ''' Part of every registry path used by ZapiszParam and OdczytParam. Changing it hides all
    ''' previously saved settings, so the form falls back to its defaults.
    ''' </summary>
    Private NazwaApl As String = "CPT-8x00 PRO - KC-Firma"

    ''' <summary>
    ''' Field widths. In the shown code they only feed the record length sum below.
    ''' </summary>
    Private DlugKod As Integer = 13
    Private DlugNazwa As Integer = 80
    Private DlugCenaDet As Integer = 8
    Private DlugCenaZak As Integer = 8
    Private DlugStan As Integer = 10
    Private DlugVAT As Integer = 4
    Private DlugJM As Integer = 10
    Private DlugCKU As Integer = 8
    Private DlugCenaPrzel As Integer = 8
    Private DlugPrzelicznik As Integer = 8
    Private DlugWysylacUrz As Integer = 1
    Private DlugDataZmiany As Integer = 19
    Private DlugProducent As Integer = 25

    ''' <summary>
    ''' Record length used by SprawdzIlosc: 17 plus the twelve widths from DlugKod to
    ''' DlugDataZmiany. With the current values that is 17 + 177 = 194. Changing any of these widths
    ''' changes the product limit.
    ''' </summary>
    Private DlugRekorduDB As Integer = 17 + DlugKod + DlugNazwa + DlugCenaDet + DlugCenaZak + DlugStan + DlugVAT + DlugJM + DlugCKU + DlugCenaPrzel + DlugPrzelicznik + DlugWysylacUrz + DlugDataZmiany

    ''' <summary>
    ''' Stays False while FormKonfig_Load fills the controls. Text and check changes during loading
    ''' fire handlers that call CheckListaGrup, and this flag makes them return without touching the
    ''' database, so the group list is read only once, at the end of loading.
    ''' </summary>
    Private Zaladowane As Boolean = False

    Private Sub FormKonfig_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' Each read returns the given default when the key or the value is missing, so a first
            ' run shows these defaults.
            TextKatalogDlaPlikow.Text = OdczytParam("Konfiguracja", "Katalog Plików", "")
            TextBazaKCFirma.Text = OdczytParam("Konfiguracja", "Baza danych", "C:\KC-Firma\Dane\Demo.DAN")
            TextKatalogTransmisjiZKolektorem.Text = OdczytParam("Konfiguracja", "Katalog transmisji z kolektorem danych", "C:\KC-Firma\Terminal")
            TextUser.Text = OdczytParam("Konfiguracja", "User", "Admin")
            ' A stored port value that is not numeric, or lies outside the control's range, raises
            ' here. Only that port falls back to its default, and the rest of the load continues.
            Try
                NumerCom8300RS.Value = CDec(OdczytParam("Konfiguracja", "Numer portu Com dla 8300 RS-232", 1))
            Catch ex As Exception
                NumerCom8300RS.Value = 1
            End Try
            Try
                NumerCom8300Dok.Value = CDec(OdczytParam("Konfiguracja", "Numer portu Com dla 8300 DOK-IR", 3))
            Catch ex As Exception
                NumerCom8300Dok.Value = 3
            End Try
            Try
                NumerCom8400Bt.Value = CDec(OdczytParam("Konfiguracja", "Numer portu Com dla 8400 Bluetooth", 5))
            Catch ex As Exception
                NumerCom8400Bt.Value = 5
            End Try
            Try
                NumerCom8400VCom.Value = CDec(OdczytParam("Konfiguracja", "Numer portu Com dla 8400 VCOM", 7))
            Catch ex As Exception
                NumerCom8400VCom.Value = 7
            End Try
            ' Any stored value other than the first three names, including no value at all,
            ' selects the VCOM radio button.
            If OdczytParam("Konfiguracja", "Domyślne urządzenie/port", "") = "8300 RS-232" Then
                RadioCom8300RS.Checked = True
            ElseIf OdczytParam("Konfiguracja", "Domyślne urządzenie/port", "") = "8300 DOK-IR" Then
                RadioCom8300Dok.Checked = True
            ElseIf OdczytParam("Konfiguracja", "Domyślne urządzenie/port", "") = "8400 Bluetooth" Then
                RadioCom8400Bt.Checked = True
            Else
                RadioCom8400VCom.Checked = True
            End If

            ' Only the exact string "Tak" counts as set, and any other stored text clears the box.
            ' Defaults differ: these two options default to on, the ones below default to off.
            If OdczytParam("Konfiguracja", "Kody dodatkowe", "Tak") = "Tak" Then
                CheckKodyDod.Checked = True
            Else
                CheckKodyDod.Checked = False
            End If

            If OdczytParam("Konfiguracja", "Kasuj bez pytania", "Tak") = "Tak" Then
                CheckKasujBezPytania.Checked = True
            Else
                CheckKasujBezPytania.Checked = False
            End If
            
            If OdczytParam("Konfiguracja", "LSP", "Nie") = "Tak" Then
                CheckLSP.Checked = True
            Else
                CheckLSP.Checked = False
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

            If OdczytParam("Konfiguracja", "Wyślij także usunięte", "Nie") = "Tak" Then
                CheckUsuniete.Checked = True
            Else
                CheckUsuniete.Checked = False
            End If

            ' Exactly one of the two radio buttons ends up checked, and the group list's enabled
            ' state follows RadioTowZGrup.
            If OdczytParam("Konfiguracja", "Tow z wybranych grup", "Nie") = "Tak" Then
                RadioTowZGrup.Checked = True
            Else
                RadioTowWszyst.Checked = True
            End If

            ' A stored password that Decrypt cannot read leaves the field empty instead of
            ' aborting the load.
            Dim Enc As Szyfrowanie = New Szyfrowanie
            Try
                TextPass.Text = Enc.Decrypt(OdczytParam("Konfiguracja", "Pass", ""))
            Catch ex As Exception
                TextPass.Text = ""
            End Try

            ' If this clears the box, its CheckedChanged handler runs, but Zaladowane is still
            ' False so CheckListaGrup returns at once. The lines below disable the controls in
            ' either case.
            If OdczytParam("Konfiguracja", "Transmisyjny", "Tak") = "Tak" Then
                CheckKompTransmis.Checked = True
            Else
                CheckKompTransmis.Checked = False
                GroupDB.Enabled = False
                GroupCom.Enabled = False
                GroupOpcje.Enabled = False
                GroupWysylajKody.Enabled = False
                ButTest.Enabled = False
                ButTestCom.Enabled = False
                CheckedListaGrup.Enabled = False

            End If

        Catch ex As Exception

            ' Reached when a registry read itself throws. The form falls back to a fixed default
            ' state with transfer enabled and the user and password fields locked.
            LabelUser.Enabled = False
            TextUser.Enabled = False
            LabelPass.Enabled = False
            TextPass.Enabled = False

            CheckKompTransmis.Checked = True
            GroupDB.Enabled = True
            GroupCom.Enabled = True
            GroupOpcje.Enabled = True
            GroupWysylajKody.Enabled = True
            ButTest.Enabled = True
            ButTestCom.Enabled = True

            TextUser.Text = "sa"
            NumerCom8300RS.Value = 1
            NumerCom8300Dok.Value = 3
            NumerCom8400Bt.Value = 5
            NumerCom8400VCom.Value = 7
            CheckKodyDod.Checked = True
            CheckKasujBezPytania.Checked = True

            MessageBox.Show("Bład przy ładowawaniu konfiguracji" & vbNewLine & "Załadowana konfiguracja domyślna", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try

        ' Only from here on may CheckListaGrup reach the database. It runs once now with the
        ' values just loaded.
        Zaladowane = True
        CheckListaGrup()

    End Sub

    ''' <summary>
    ''' Refills the group check list from the Grupy table of the selected database and restores each
    ''' tick from the registry group "Grupy", keyed by group name. It does nothing before loading
    ''' has finished, and after clearing the list it stops when transfer is off. Any connection or
    ''' query error is swallowed and leaves the list empty or partly filled. TextUserIPass_Leave
    ''' treats an empty list as a reason to try again.
    ''' </summary>
    Private Sub CheckListaGrup()

        If Not Zaladowane Then
            Exit Sub
        End If

        CheckedListaGrup.Items.Clear()
        CheckedListaGrup.Enabled = RadioTowZGrup.Checked

        If Not CheckKompTransmis.Checked Then
            Exit Sub
        End If

        Try

            Dim DB As ADODB.Connection = New ADODB.Connection
            ' Short timeouts, because this runs on every change of the database path text and on
            ' several check box changes.
            DB.ConnectionTimeout = 3
            DB.CommandTimeout = 3
            DB.Open("Driver={Microsoft Access Driver (*.mdb)};Dbq=" & TextBazaKCFirma.Text.Trim & _
                    ";Uid=" & TextUser.Text & ";Pwd=" & TextPass.Text & ";")

            Dim Rds As ADODB.Recordset = New Recordset
            Dim SQL As String = "SELECT `Id`, `Nazwa`" & vbNewLine
            SQL += "FROM `Grupy`" & vbNewLine
            ' Groups follow the same status rule as products in DajSQL: unless deleted items are
            ' to be sent, only rows with Status 1 are listed.
            If Not CheckUsuniete.Checked Then
                SQL += "WHERE `Status` = 1" & vbNewLine
            End If

            Rds.Open(SQL, DB)
            Dim Nazwa As String
            While Not Rds.EOF
                ' Appending a space before Trim turns a null name into an empty string instead of
                ' raising.
                Nazwa = Trim(Rds.Fields("Nazwa").Value & " ")
                ' The trimmed name is both the displayed item and the registry value name, so two
                ' groups with the same name share one saved tick.
                CheckedListaGrup.Items.Add(Nazwa, CBool(OdczytParam("Grupy", Nazwa, "False")))
                Rds.MoveNext()
            End While
            Rds.Close()
            DB.Close()

        Catch ex As Exception

        End Try
        
    End Sub

    ''' <summary>
    ''' Returns True when LiczbaTow exceeds 1.6×10^7 divided by DlugRekorduDB, rounded by CInt.
    ''' 16,000,000 / 194 ≈ 82,474.2 gives a limit of 82,474, so 82,475 products returns True and
    ''' 82,474 returns False. A count of zero never trips it.
    ''' </summary>
    Private Function SprawdzIlosc(ByVal LiczbaTow As Integer) As Boolean

        SprawdzIlosc = False
        Try
            Dim Max8400 As Integer = CInt((1.6 * (10 ^ 7)) / DlugRekorduDB)
            If LiczbaTow > Max8400 Then
                SprawdzIlosc = True
            End If
        Catch ex As Exception
            ' jest ok
        End Try

    End Function

    ''' <summary>
    ''' Order of work: an optional size warning, then every registry write, then installing the
    ''' communication program into the transfer folder, then closing. An exception during the
    ''' registry writes shows a message and keeps the form open, with whatever was already written
    ''' staying in the registry. Problems with the transfer folder are only reported, and the form
    ''' still closes.
    ''' </summary>
    Private Sub ButZapisz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButZapisz.Click
        Try
            If CheckKompTransmis.Checked Then
                ' TestTow(True) swallows database errors and returns 0, so an unreachable database
                ' never blocks saving. Answering No stops before anything is written.
                If SprawdzIlosc(TestTow(True)) Then
                    If MessageBox.Show("Wybrana konfiguracja może doprowadzić do przepełnienia pamięci kolektora." & vbNewLine & "Czy chcesz kontynuować", "Uwaga", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If
                End If
            End If
            ZapiszParam("Konfiguracja", "Katalog Plików", TextKatalogDlaPlikow.Text.Trim)
            ZapiszParam("Konfiguracja", "Baza danych", TextBazaKCFirma.Text)
            ZapiszParam("Konfiguracja", "Katalog transmisji z kolektorem danych", TextKatalogTransmisjiZKolektorem.Text)
            If CheckKompTransmis.Checked Then
                ZapiszParam("Konfiguracja", "Transmisyjny", "Tak")
            Else
                ZapiszParam("Konfiguracja", "Transmisyjny", "Nie")
            End If
            ZapiszParam("Konfiguracja", "User", TextUser.Text.Trim)
            ZapiszParam("Konfiguracja", "Numer portu Com dla 8300 RS-232", CStr(NumerCom8300RS.Value))
            ZapiszParam("Konfiguracja", "Numer portu Com dla 8300 DOK-IR", CStr(NumerCom8300Dok.Value))
            ZapiszParam("Konfiguracja", "Numer portu Com dla 8400 Bluetooth", CStr(NumerCom8400Bt.Value))
            ZapiszParam("Konfiguracja", "Numer portu Com dla 8400 VCOM", CStr(NumerCom8400VCom.Value))
            If RadioCom8300RS.Checked Then
                ZapiszParam("Konfiguracja", "Domyślne urządzenie/port", "8300 RS-232")
            ElseIf RadioCom8300Dok.Checked Then
                ZapiszParam("Konfiguracja", "Domyślne urządzenie/port", "8300 DOK-IR")
            ElseIf RadioCom8400Bt.Checked Then
                ZapiszParam("Konfiguracja", "Domyślne urządzenie/port", "8400 Bluetooth")
            Else
                ZapiszParam("Konfiguracja", "Domyślne urządzenie/port", "8400 VCOM")
            End If

            Dim Enc As Szyfrowanie = New Szyfrowanie
            ZapiszParam("Konfiguracja", "Pass", Enc.Encrypt(TextPass.Text))

            If CheckKodyDod.Checked Then
                ZapiszParam("Konfiguracja", "Kody dodatkowe", "Tak")
            Else
                ZapiszParam("Konfiguracja", "Kody dodatkowe", "Nie")
            End If

            If CheckKasujBezPytania.Checked Then
                ZapiszParam("Konfiguracja", "Kasuj bez pytania", "Tak")
            Else
                ZapiszParam("Konfiguracja", "Kasuj bez pytania", "Nie")
            End If
            
            If CheckLSP.Checked Then
                ZapiszParam("Konfiguracja", "LSP", "Tak")
            Else
                ZapiszParam("Konfiguracja", "LSP", "Nie")
            End If

            If CheckKodyKrotkie.Checked Then
                ZapiszParam("Konfiguracja", "Kody krótkie", "Tak")
            Else
                ZapiszParam("Konfiguracja", "Kody krótkie", "Nie")
            End If

            If CheckBezEAN.Checked Then
                ZapiszParam("Konfiguracja", "Towary bez kodu EAN", "Tak")
            Else
                ZapiszParam("Konfiguracja", "Towary bez kodu EAN", "Nie")
            End If

            If CheckUsuniete.Checked Then
                ZapiszParam("Konfiguracja", "Wyślij także usunięte", "Tak")
            Else
                ZapiszParam("Konfiguracja", "Wyślij także usunięte", "Nie")
            End If

            If RadioTowZGrup.Checked Then
                ZapiszParam("Konfiguracja", "Tow z wybranych grup", "Tak")
            Else
                ZapiszParam("Konfiguracja", "Tow z wybranych grup", "Nie")
            End If

            ' Every listed group is first stored as "False", then the ticked ones are overwritten
            ' with "True". Groups not in the list, for example because the database could not be
            ' read, keep whatever was saved before.
            Dim o As Object
            For Each o In CheckedListaGrup.Items
                ZapiszParam("Grupy", CStr(o), "False")
            Next
            For Each o In CheckedListaGrup.CheckedItems
                ZapiszParam("Grupy", CStr(o), "True")
            Next

            Try
                ' A missing transfer folder only gives a warning. Nothing is copied and the form
                ' still closes.
                If Directory.Exists(TextKatalogTransmisjiZKolektorem.Text) Then
                    Try
                        ' ir_read.exe counts as ours when its InternalName is "CPT8xPRO.exe", and
                        ' then it is only refreshed when its FileVersion differs from this
                        ' application's ProductVersion. Every copy in this block is skipped
                        ' silently when the source executable is missing from the startup folder.
                        If File.Exists(TextKatalogTransmisjiZKolektorem.Text & "\ir_read.exe") Then
                            ' jest ir_read.exe
                            If FileVersionInfo.GetVersionInfo(TextKatalogTransmisjiZKolektorem.Text & "\ir_read.exe").InternalName <> "CPT8xPRO.exe" Then
                                ' ir_read.exe nie jest ok
                                ' sprawdź czy nie ma starego jeszcze 232_read.exe i ty go uaktualnij
                                Dim ReadOK As Boolean = False
                                ' ReadOK means 232_read.exe exists and is ours. TorellOK means
                                ' 232_read.exe does not exist, so it can be created without
                                ' displacing anything. When 232_read.exe exists but is another
                                ' program, both stay False.
                                Dim TorellOK As Boolean = False

                                If File.Exists(TextKatalogTransmisjiZKolektorem.Text & "\232_read.exe") Then
                                    ' Same identity and version check as for ir_read.exe, applied
                                    ' to 232_read.exe.
                                    If FileVersionInfo.GetVersionInfo(TextKatalogTransmisjiZKolektorem.Text & "\232_read.exe").InternalName = "CPT8xPRO.exe" Then
                                        ReadOK = True
                                        If FileVersionInfo.GetVersionInfo(TextKatalogTransmisjiZKolektorem.Text & "\232_read.exe").FileVersion <> Application.ProductVersion Then
                                            ' trzeba uaktualnić
                                            Try
                                                If File.Exists(Application.StartupPath & "\CPT8xPRO.exe") Then
                                                    File.Copy(Application.StartupPath & "\CPT8xPRO.exe", TextKatalogTransmisjiZKolektorem.Text & "\232_read.exe", True)
                                                End If
                                            Catch Exc As Exception
                                                MessageBox.Show("Wystąpił błąd przy aktualizacji programu komunikacyjnego do folderu transmisji z kolektorem danych." & vbNewLine & "(" & Exc.Message & ")", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                            End Try
                                        End If
                                    End If
                                Else
                                    TorellOK = True
                                End If

                                ' When 232_read.exe is already ours (refreshed above if needed),
                                ' the questions are skipped. Exit Try leaves the inner Try that
                                ' begins with the ir_read.exe check and goes on to close the form.
                                If ReadOK Then
                                    Exit Try
                                End If

                                ' The default button is No. Yes keeps the foreign ir_read.exe and
                                ' installs the program under the name 232_read.exe. No replaces
                                ' ir_read.exe in the Else branch further down.
                                If MessageBox.Show("Czy używasz w programie KC-Firma sterownika o nazwie" & vbNewLine & """CipherLab 8000/8300 (TORELL)""?", "Uwaga", _
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                                    If TorellOK Then
                                        If File.Exists(Application.StartupPath & "\CPT8xPRO.exe") Then
                                            ' Plain copy without overwrite; TorellOK means no
                                            ' 232_read.exe existed when it was checked.
                                            File.Copy(Application.StartupPath & "\CPT8xPRO.exe", TextKatalogTransmisjiZKolektorem.Text & "\232_read.exe")
                                            MessageBox.Show("Program komunikacyjny został skopiowany do wskazanego folderu." & vbNewLine & "W programie KC-Firma używaj kolektora danych" & vbNewLine & """CipherLab 711/720 (TORELL)""." _
                                                            , "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        End If
                                    Else
                                        ' Reached when 232_read.exe is another program. Yes only
                                        ' shows advice and copies nothing. No renames that file to
                                        ' the "(poprzedni)" backup name and installs ours in its
                                        ' place.
                                        If MessageBox.Show("Czy używasz w programie KC-Firma sterownika o nazwie ""CipherLab 711/720 (TORELL)""?", "Uwaga", _
                                           MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                                            MessageBox.Show("Dopóki nowy kolektor i program EtDruk nie pojawi się na liście w programie KC-Firma, trzeba zadecydować który z poniższych będzie symulować:" & vbNewLine & " - CipherLab 8000/8300 (TORELL)" & vbNewLine & " - CipherLab 711/720 (TORELL)", "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        Else
                                                If File.Exists(Application.StartupPath & "\CPT8xPRO.exe") Then
                                                    ' File.Move throws if the backup name already
                                                    ' exists, for example after an earlier run. The
                                                    ' catch below reports it and the copy is skipped.
                                                    File.Move(TextKatalogTransmisjiZKolektorem.Text & "\232_read.exe", TextKatalogTransmisjiZKolektorem.Text & "\232_read (poprzedni).exe")
                                                    File.Copy(Application.StartupPath & "\CPT8xPRO.exe", TextKatalogTransmisjiZKolektorem.Text & "\232_read.exe")
                                                    MessageBox.Show("Program komunikacyjny został skopiowany do wskazanego folderu." & vbNewLine & "W programie KC-Firma używaj kolektora danych" & vbNewLine & """CipherLab 711/720 (TORELL)""." _
                                                                    & vbNewLine & "Stary sterownik pozostał pod nazwą ""232_read (poprzedni).exe"".", "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                End If
                                        End If
                                    End If
                                Else
                                        ' The answer was No, so the foreign ir_read.exe is kept
                                        ' under the "(poprzedni)" backup name and ours takes its
                                        ' name. The same Move exception applies when that backup
                                        ' already exists.
                                        If File.Exists(Application.StartupPath & "\CPT8xPRO.exe") Then
                                            File.Move(TextKatalogTransmisjiZKolektorem.Text & "\ir_read.exe", TextKatalogTransmisjiZKolektorem.Text & "\ir_read (poprzedni).exe")
                                            File.Copy(Application.StartupPath & "\CPT8xPRO.exe", TextKatalogTransmisjiZKolektorem.Text & "\ir_read.exe")
                                            MessageBox.Show("Program komunikacyjny został skopiowany do wskazanego folderu." & vbNewLine & "W programie KC-Firma wybierz kolektor danych" & vbNewLine & """CipherLab 8000/8300 (TORELL)""." _
                                                            & vbNewLine & "Możeż także ustawić go jako domyślny" _
                                                            & vbNewLine & "Stary sterownik pozostał pod nazwą ""ir_read (poprzedni).exe"".", "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        End If
                                End If
                            Else
                                ' jest ok
                                If FileVersionInfo.GetVersionInfo(TextKatalogTransmisjiZKolektorem.Text & "\ir_read.exe").FileVersion <> Application.ProductVersion Then
                                    ' trzeba uaktualnić
                                    Try
                                        If File.Exists(Application.StartupPath & "\CPT8xPRO.exe") Then
                                            ' Overwriting is allowed here because the existing
                                            ' file is already ours. A failure, such as the file
                                            ' being in use, only shows a warning.
                                            File.Copy(Application.StartupPath & "\CPT8xPRO.exe", TextKatalogTransmisjiZKolektorem.Text & "\ir_read.exe", True)
                                        End If
                                    Catch Exc As Exception
                                        MessageBox.Show("Wystąpił błąd przy aktualizacji programu komunikacyjnego do folderu transmisji z kolektorem danych." & vbNewLine & "(" & Exc.Message & ")", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    End Try
                                End If

                            End If
                        Else
                            ' nie mam, więc spróbuj skopiować
                            If File.Exists(Application.StartupPath & "\CPT8xPRO.exe") Then
                                ' First installation: the folder had no ir_read.exe, so a plain
                                ' copy is enough.
                                File.Copy(Application.StartupPath & "\CPT8xPRO.exe", TextKatalogTransmisjiZKolektorem.Text & "\ir_read.exe")
                                MessageBox.Show("Program komunikacyjny został skopiowany do wskazanego folderu." & vbNewLine & "W programie KC-Firma wybierz kolektor danych" & vbNewLine & """CipherLab 8000/8300 (TORELL)""." _
                                                & vbNewLine & "Możeż także ustawić go jako domyślny", "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If

                        End If
                    Catch Exc As Exception
                        MessageBox.Show("Wystąpił błąd przy sprawdzaniu/kopiowaniu programu komunikacyjnego do folderu transmisji z kolektorem danych." & vbNewLine & "(" & Exc.Message & ")", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Try
                Else
                    MessageBox.Show("Katalog:" & vbNewLine & "     " & TextKatalogTransmisjiZKolektorem.Text & vbNewLine & "nie istnieje. Sprawdź lokalizację folderu transmisji w swoim programie.", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            Catch Exc As Exception
                MessageBox.Show("Wystąpił błąd przy weryfikacji folderu transmisji z kolektorem danych." & vbNewLine & "(" & Exc.Message & ")", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

            ' Reached after any outcome of the folder handling above, including its warnings.
            Me.Close()
        Catch Exc As Exception
            MessageBox.Show("Wystąpił błąd przy zapisie konfiguracji" & vbNewLine & "(" & Exc.Message & ")", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    ''' <summary>
    ''' Folder picker used by ButWskazBaze_Click when the suggested transfer folder is absent or
    ''' rejected. Cancelling leaves the current text unchanged.
    ''' </summary>
    Private Sub WskazKatalogTerminala()

        Dim FolderBrowserDialog As New FolderBrowserDialog
        FolderBrowserDialog.ShowNewFolderButton = True
        FolderBrowserDialog.Description = "Wskaż folder transmisji z kolektorem danych"
        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            TextKatalogTransmisjiZKolektorem.Text = FolderBrowserDialog.SelectedPath
        End If

    End Sub

    Private Sub ButAnuluj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButAnuluj.Click
        Me.Close()
    End Sub

    Private Sub CheckKompTransmis_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckKompTransmis.CheckedChanged
        GroupDB.Enabled = CheckKompTransmis.Checked
        GroupCom.Enabled = CheckKompTransmis.Checked
        GroupOpcje.Enabled = CheckKompTransmis.Checked
        GroupWysylajKody.Enabled = CheckKompTransmis.Checked
        ButTest.Enabled = CheckKompTransmis.Checked
        ButTestCom.Enabled = CheckKompTransmis.Checked
        CheckedListaGrup.Enabled = CheckKompTransmis.Checked
        CheckListaGrup()
    End Sub

    Private Sub ButWskazKatalogPlikow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButWskazKatalogPlikow.Click
        Dim FolderBrowserDialog As New FolderBrowserDialog

        FolderBrowserDialog.ShowNewFolderButton = True
        FolderBrowserDialog.Description = "Wybierz katalog dla plików inwentaryzatora" & vbNewLine & "W nim powstaną katalogi:" & vbNewLine & " - nowe - katalog na pliki odczytane z inwentaryzatora" & vbNewLine & " - stare - katalog na pliki już załądowane do programu (jako kopia)" & vbNewLine & "Powienien to byc wspólny dla wszystkich komputerów z KC-Firma"
        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Only files directly inside the folder count; a folder holding only subfolders passes
            ' without the question. Answering No keeps the previous path.
            If Directory.GetFiles(FolderBrowserDialog.SelectedPath & "\").Length > 0 Then
                If MessageBox.Show("Wskazany katalog zawiera jakieś pliki." & vbNewLine & _
                "Czy napewno ustawić ten katalog?", "Uwaga", MessageBoxButtons.YesNo, _
                MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    TextKatalogDlaPlikow.Text = FolderBrowserDialog.SelectedPath
                End If
            Else
                TextKatalogDlaPlikow.Text = FolderBrowserDialog.SelectedPath
            End If
        End If

    End Sub

    Private Sub ButWskazKatalogTransmisjiZKolektorem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButWskazKatalogTransmisjiZKolektorem.Click
        Dim FolderBrowserDialog As New FolderBrowserDialog

        FolderBrowserDialog.ShowNewFolderButton = True
        FolderBrowserDialog.Description = "Wskaż katalog transmisji z kolektorem danych (Terminal)"
        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            TextKatalogTransmisjiZKolektorem.Text = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    Private Sub ButWskazBaze_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButWskazBaze.Click

        Dim OpenFileDialog1 As New OpenFileDialog

        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Filter = "Baza danych (*.dan)|*.dan|Baza danych (*.mdb)|*.mdb|Wszystkie pliki (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 0
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.Title = "Wskaż plik bazy danych programu KC-Firma"
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Setting this text raises TextChanged, so the group list is reloaded from the new
            ' file before the folder question appears.
            TextBazaKCFirma.Text = OpenFileDialog1.FileName
            Try
                ' The suggestion is a "terminal" folder beside the database's own folder. For
                ' C:\A\Dane\Demo.DAN the directory is C:\A\Dane, its parent is C:\A, and the
                ' suggestion is C:\A\terminal. For a file in a drive root GetParent returns
                ' Nothing, FullName throws, and the empty catch skips the suggestion.
                Dim Katalog As String = Directory.GetParent(Path.GetDirectoryName(OpenFileDialog1.FileName)).FullName
                Dim NowyKatalog As String = Katalog & "\terminal"
                If Directory.Exists(NowyKatalog) Then
                    If MessageBox.Show("Czy folder:" & vbNewLine & "     " & NowyKatalog & vbNewLine & "jest właściwym folderem transmisji z kolektorem danych?", "Uwaga", _
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        TextKatalogTransmisjiZKolektorem.Text = NowyKatalog
                    Else
                        WskazKatalogTerminala()
                    End If
                Else
                    WskazKatalogTerminala()
                End If
                
            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Builds the product query from the current check boxes and the group selection; TestTow wraps
    ''' it in COUNT(*). The first SELECT gives one row per product with its main barcode. When
    ''' CheckKodyDod is set, a second SELECT joined by UNION adds one row per extra barcode. Both
    ''' halves must keep the same twelve columns in the same order.
    ''' </summary>
    Public Function DajSQL() As String
        ' do klasy ładowania towarów zwazamy, że SQL już sprawdzony
        Dim SQL As String = "SELECT `T`.`Nazwa` AS `nazwa`," & vbNewLine
        SQL += "  IIF(`T`.`KodPaskowy` IS NULL , `T`.`Kod`,`T`.`KodPaskowy` ) AS `ean`," & vbNewLine ' jeżel TRUE to ean to kod
        SQL += "  `T`.`ce_sb` AS `cena_det`," & vbNewLine
        SQL += "  `T`.`ce_zn` AS `cena_zak`," & vbNewLine
        SQL += "  `T`.`Ilosc` AS `stan_mag`," & vbNewLine
        ' Maps the five listed IdVATs values to rate labels; any other id gives an empty string.
        SQL += "  IIF(`T`.`IdVATs` = 13, '23%', IIF(`T`.`IdVATs` = 14, '8%', IIF(`T`.`IdVATs` = 4, '0%', IIF(`T`.`IdVATs` = 9, '5%', IIF(`T`.`IdVATs` = 5, 'zw.', ''))))) AS `stawka_vat`," & vbNewLine
        SQL += "  `T`.`Gramatura` AS `przelicznik`," & vbNewLine
        SQL += "  `J`.`Nazwa` AS `jednostka`," & vbNewLine
        SQL += "  `T`.`Kod` AS `plu`," & vbNewLine
        ' data_pz is the latest DataPrzyjecia per product from the grouped subquery. The LEFT JOIN
        ' keeps products with no receipt, giving them a null date.
        SQL += "  `S`.`DataPz` AS `data_pz`," & vbNewLine
        SQL += "  `T`.`Wybrany`," & vbNewLine
        SQL += "  `P`.`Nazwa` AS `producent`" & vbNewLine
        SQL += "FROM ((`Towary` AS `T`" & vbNewLine
        ' The INNER JOIN drops products whose IdJednostki has no matching unit row.
        SQL += "INNER JOIN  `Jednostki` AS `J`  ON `T`.`IdJednostki` = `J`.`Id` )" & vbNewLine
        SQL += "LEFT JOIN  (" & vbNewLine
        SQL += "	SELECT `W`.`IdTowaru`, MAX(`W`.`DataPrzyjecia`) AS `DataPz`" & vbNewLine
        SQL += "	FROM `TowSzczegoly` AS `W`" & vbNewLine
        SQL += "	GROUP BY `W`.`IdTowaru`" & vbNewLine
        SQL += "			 ) AS `S` ON `T`.`Id` = `S`.`IdTowaru`)" & vbNewLine
        SQL += "LEFT JOIN  (" & vbNewLine
        SQL += "	SELECT `K`.`Id`, `K`.`Nazwa`" & vbNewLine
        SQL += "	FROM `Klasyfikacja2` AS `K`" & vbNewLine
        SQL += "	WHERE `K`.`IdKlasyfikacja` = 1 AND `K`.`Id` <> '000'" & vbNewLine
        ' The producer is matched on the first three characters of Klasyfikacja against
        ' Klasyfikacja2 rows with IdKlasyfikacja 1. Because '000' is excluded, that code yields a
        ' null producer.
        SQL += "			) AS `P` ON MID(`T`.`Klasyfikacja`,1,3) = `P`.`Id`" & vbNewLine

        If CheckUsuniete.Checked Then
            ' "1 = 1" makes a WHERE clause that the AND conditions below and from DajGrupy can
            ' always extend.
            SQL += "WHERE 1 = 1" & vbNewLine
        Else
            SQL += "WHERE `T`.`Status` = 1" & vbNewLine

        End If

        ' CheckBezEAN and CheckKodyKrotkie both on: no barcode filter. CheckBezEAN only: barcode
        ' of at least 8 characters, or none. CheckKodyKrotkie only: any non-null barcode. Neither:
        ' barcode of at least 8 characters, which also drops nulls because LEN of null is null.
        If CheckBezEAN.Checked Then
            ' wysyłamy wszystkie kody, ale towary bez kodów mają kod EAN = kod towaru
            If Not CheckKodyKrotkie.Checked Then
                SQL += " AND (LEN(`T`.`KodPaskowy`) >= 8 OR `T`.`KodPaskowy` IS NULL )" & vbNewLine
            End If

        Else
            ' tylko towary z kodami
            If CheckKodyKrotkie.Checked Then
                SQL += " AND `T`.`KodPaskowy` IS NOT NULL " & vbNewLine
            Else
                SQL += " AND LEN(`T`.`KodPaskowy`) >= 8 " & vbNewLine
            End If
        End If

        ' The group filter applies to this half only. The second half appends it again, because
        ' each SELECT in a UNION has its own WHERE.
        SQL += DajGrupy()

        If CheckKodyDod.Checked Then
            ' UNION rather than UNION ALL, so a row identical in every column to another one is
            ' returned once.
            SQL += "UNION" & vbNewLine
            SQL += "SELECT `T`.`Nazwa` AS `nazwa`," & vbNewLine
            SQL += "  `K`.`KodKreskowy` AS `ean`," & vbNewLine
            ' An extra barcode with price 0 takes the product's own retail price.
            SQL += "  IIF(`K`.`ce_sb` = 0 ,`T`.`ce_sb` ,`K`.`ce_sb`) AS `cena_det`," & vbNewLine
            SQL += "  `T`.`ce_zn` AS `cena_zak`," & vbNewLine
            SQL += "  `T`.`Ilosc` AS `stan_mag`," & vbNewLine
            SQL += "  IIF(`T`.`IdVATs` = 13, '23%', IIF(`T`.`IdVATs` = 14, '8%', IIF(`T`.`IdVATs` = 4, '0%', IIF(`T`.`IdVATs` = 9, '5%', IIF(`T`.`IdVATs` = 5, 'zw.', ''))))) AS `stawka_vat`," & vbNewLine
            SQL += "  `T`.`Gramatura` AS `przelicznik`," & vbNewLine
            ' Packs show their multiplicity: Krotnosc 6 with unit "szt" gives "6 szt", while
            ' Krotnosc 1 keeps the plain unit name.
            SQL += "  IIF(`K`.`Krotnosc` = 1, `J`.`Nazwa`, `K`.`Krotnosc` & ' ' & `J`.`Nazwa`) AS `jednostka`," & vbNewLine
            SQL += "  `T`.`Kod` AS `plu`," & vbNewLine
            SQL += "  `S`.`DataPz` AS `data_pz`," & vbNewLine
            SQL += "  `T`.`Wybrany`," & vbNewLine
            SQL += "  `P`.`Nazwa` AS `producent`" & vbNewLine
            SQL += "FROM (((`Towary` AS `T`" & vbNewLine
            SQL += "INNER JOIN  `Jednostki` AS `J`  ON `T`.`IdJednostki` = `J`.`Id` )" & vbNewLine
            ' The INNER JOIN limits this half to products that have extra barcodes. Alias K here
            ' is the barcode table; the K inside the producer subquery is local to that subquery.
            SQL += "INNER JOIN  `TowaryKodyKreskowe` AS `K`  ON `T`.`Id` = `K`.`IdTowaru` )" & vbNewLine
            SQL += "LEFT JOIN  (" & vbNewLine
            SQL += "	SELECT `W`.`IdTowaru`, MAX(`W`.`DataPrzyjecia`) AS `DataPz`" & vbNewLine
            SQL += "	FROM `TowSzczegoly` AS `W`" & vbNewLine
            SQL += "	GROUP BY `W`.`IdTowaru`" & vbNewLine
            SQL += "			 ) AS `S` ON `T`.`Id` = `S`.`IdTowaru`)" & vbNewLine
            SQL += "LEFT JOIN  (" & vbNewLine
            SQL += "	SELECT `K`.`Id`, `K`.`Nazwa`" & vbNewLine
            SQL += "	FROM `Klasyfikacja2` AS `K`" & vbNewLine
            SQL += "	WHERE `K`.`IdKlasyfikacja` = 1 AND `K`.`Id` <> '000'" & vbNewLine
            SQL += "			) AS `P` ON MID(`T`.`Klasyfikacja`,1,3) = `P`.`Id`" & vbNewLine
            ' CheckBezEAN has no effect on this half, and a null extra barcode is always excluded.
            SQL += "WHERE `K`.`KodKreskowy` IS NOT NULL" & vbNewLine
            If Not CheckUsuniete.Checked Then ' nie wysyłaj usuniętych
                SQL += " AND `T`.`Status` = 1" & vbNewLine
            End If
            If Not CheckKodyKrotkie.Checked Then ' nie wysyłaj kodów krótszych niż 8
                SQL += " AND LEN(`K`.`KodKreskowy`) >= 8 " & vbNewLine
            End If
            SQL += DajGrupy()
            
        End If

        Return SQL

    End Function

    ''' <summary>
    ''' Returns an AND clause that limits products to the ticked groups by name, or an empty string.
    ''' </summary>
    Public Function DajGrupy() As String
        Dim SQL As String = ""
        ' When all products are chosen, or the list is empty because the groups could not be read,
        ' no filter is added and every product passes.
        If RadioTowZGrup.Checked And CheckedListaGrup.Items.Count > 0 Then
            Dim o As Object
            ' The first condition starts with " Nazwa = " and later ones with " OR Nazwa = ". Two
            ' ticked groups give "Nazwa = 'A' OR Nazwa = 'B'". Single quotes in a name are doubled
            ' so the name stays inside the literal. With no group ticked, no product passes.
            Dim Alternatywa As String = " Nazwa = "
            SQL = " AND T.IdGrupy IN ( SELECT Id FROM Grupy WHERE "
            For Each o In CheckedListaGrup.CheckedItems
                SQL += Alternatywa & "'" & o.ToString.Replace("'", "''") & "'"
                Alternatywa = " OR Nazwa = "
            Next
            If CheckedListaGrup.CheckedItems.Count = 0 Then SQL += "1 = 0"
            SQL += " ) "
        End If
        Return SQL
    End Function

    ''' <summary>
    ''' Counts the rows of DajSQL by using it as a derived table under SELECT COUNT(*). With
    ''' BezBledu True any error is swallowed and 0 is returned. With False the wait label is hidden
    ''' and the exception is rethrown to the caller.
    ''' </summary>
    Private Function TestTow(Optional ByVal BezBledu As Boolean = False) As Integer
        TestTow = 0

        LblProszeCzekac.Visible = True
        ' DoEvents lets the label paint before the query blocks the UI thread.
        Application.DoEvents()

        Try
            Dim DB As ADODB.Connection = New ADODB.Connection
            DB.ConnectionTimeout = 3
            ' The command timeout is 20 seconds, longer than the 3 used for the group list,
            ' because the count runs the full product query.
            DB.CommandTimeout = 20
            DB.Open("Driver={Microsoft Access Driver (*.mdb)};Dbq=" & TextBazaKCFirma.Text.Trim & _
                    ";Uid=" & TextUser.Text & ";Pwd=" & TextPass.Text & ";")

            Dim Rds As ADODB.Recordset = New Recordset
            Dim SQL As String = "SELECT  COUNT(*) AS Ile" & vbNewLine
            SQL += "FROM (" & vbNewLine
            SQL += DajSQL()
            SQL += ")" & vbNewLine

            Rds.Open(SQL, DB)
            ' Fields(0) is Ile, the only column.
            TestTow = CInt(Rds.Fields(0).Value)

            Rds.Close()
            DB.Close()

        Catch ex As Exception
            If Not BezBledu Then
                LblProszeCzekac.Visible = False
                Throw ex
            End If
        End Try

        LblProszeCzekac.Visible = False
        Application.DoEvents()

    End Function

    Private Sub ButTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButTest.Click

        Try

            ' Errors are not swallowed here, so a failed connection reaches the catch below
            ' instead of reporting zero products.
            Dim ileTowDoWyslania As Integer = TestTow(False)

            If SprawdzIlosc(ileTowDoWyslania) Then
                MessageBox.Show("Test wykonany pomyślnie, ale ilość towarów przekracza zalecaną dla wybranego urządzenia." & vbNewLine & vbNewLine & "Ilość towarów: " & ileTowDoWyslania, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                MessageBox.Show("Test wykonany pomyślnie." & vbNewLine & vbNewLine & "Ilość towarów: " & ileTowDoWyslania, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            ' Replaces the English login failure phrase in the driver message with Polish text;
            ' other messages are shown unchanged.
            MessageBox.Show("Wystąpił błąd podczas połączenia z bazą danych" & vbNewLine & "(" & ex.Message.Replace("Login failed for user", "Błąd logowania dla użytkownika") & ")", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    ''' <summary>
    ''' Writes one string value. CreateSubKey opens the key, or creates it together with any missing
    ''' parents, so the first save builds the whole path. Errors go back to the caller, and
    ''' ButZapisz_Click reports them.
    ''' </summary>
    Friend Sub ZapiszParam(ByVal Grupa As String, ByVal NazwaParam As String, ByVal WartoscParam As String)

        Try
            Dim Klucz As RegistryKey = _
                Registry.CurrentUser.CreateSubKey("SOFTWARE\\PELRIMEX\\" & NazwaApl & "\\" & _
                Grupa, RegistryKeyPermissionCheck.ReadWriteSubTree)
            Klucz.SetValue(NazwaParam, WartoscParam)
        Catch Exc As Exception
            Throw Exc
        End Try

    End Sub

    ''' <summary>
    ''' Reads one value as a string. A missing key and a missing value both give WartoscDomyslna.
    ''' Callers pass numeric defaults too, which arrive converted to strings. Errors such as denied
    ''' access go back to the caller.
    ''' </summary>
    Friend Function OdczytParam(ByVal Grupa As String, ByVal NazwaParam As String, _
                                ByVal WartoscDomyslna As String) As String
        Try
            Dim Klucz As RegistryKey = _
                Registry.CurrentUser.OpenSubKey("SOFTWARE\\PELRIMEX\\" & NazwaApl & "\\" & _
                Grupa, False)
            If Klucz Is Nothing Then
                Return WartoscDomyslna
            Else
                Return CStr(Klucz.GetValue(NazwaParam, WartoscDomyslna))
            End If
        Catch Exc As Exception
            Throw Exc
        End Try

    End Function

    ''' <summary>
    ''' The list's enabled state follows RadioTowZGrup only; its content is not reloaded here.
    ''' </summary>
    Private Sub RadioTow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioTowWszyst.CheckedChanged, RadioTowZGrup.CheckedChanged
        CheckedListaGrup.Enabled = RadioTowZGrup.Checked
    End Sub

    ''' <summary>
    ''' After the user or password is edited, an empty group list means the last read failed, so it
    ''' is tried again with the new credentials. A filled list is left alone.
    ''' </summary>
    Private Sub TextUserIPass_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextPass.Leave, TextUser.Leave
        If CheckedListaGrup.Items.Count = 0 Then
            CheckListaGrup()
        End If
    End Sub

    ''' <summary>
    ''' Opens the port of the selected radio button at its baud rate, sends STATUS and waits for a
    ''' reply containing OK-STATUS.
    ''' </summary>
    Private Sub ButTestCom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButTestCom.Click

        Try

            If RadioCom8300RS.Checked Then
                SerialPortCom.PortName = "COM" & NumerCom8300RS.Value
                ' Baud rates come only from registry values this form never writes, so normally
                ' the defaults apply: 115200 everywhere except 38400 for the DOK-IR port.
                SerialPortCom.BaudRate = CInt(OdczytParam("Konfiguracja", "Prędkość portu Com dla 8300 RS-232", "115200"))
            ElseIf RadioCom8300Dok.Checked Then
                SerialPortCom.PortName = "COM" & NumerCom8300Dok.Value
                SerialPortCom.BaudRate = CInt(OdczytParam("Konfiguracja", "Prędkość portu Com dla 8300 DOK-IR", "38400"))
            ElseIf RadioCom8400Bt.Checked Then
                SerialPortCom.PortName = "COM" & NumerCom8400Bt.Value
                SerialPortCom.BaudRate = CInt(OdczytParam("Konfiguracja", "Prędkość portu Com dla 8400 Bluetooth", "115200"))
            Else
                SerialPortCom.PortName = "COM" & NumerCom8400VCom.Value
                SerialPortCom.BaudRate = CInt(OdczytParam("Konfiguracja", "Prędkość portu Com dla 8400 VCOM", "115200"))
            End If
            SerialPortCom.Open()

            Try
                Dim Odpowiedz As String = ""
                Dim Wait As Integer
                Dim Dobrze As Boolean = False
                Wait = 0
                ' Polls up to 20 rounds of 100 ms, about 2 seconds in all. Each round drains
                ' everything buffered before searching, so a reply split across several reads is
                ' still found.
                SerialPortCom.Write("STATUS" & vbCr)
                While Wait < 20
                    While SerialPortCom.BytesToRead > 0
                        Odpowiedz += SerialPortCom.ReadExisting()
                    End While
                    If Odpowiedz.IndexOf("OK-STATUS") >= 0 Then
                        Dobrze = True
                        Exit While
                    End If
                    Thread.Sleep(100)
                    Wait += 1
                End While

                ' On success the whole collected reply is shown. Text without OK-STATUS is
                ' reported as an unknown device, and no text at all as no communication.
                If Dobrze Then
                    MessageBox.Show(Odpowiedz, "Test", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    If Odpowiedz = "" Then
                        MessageBox.Show("Brak komunikacji z kolektorem", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        MessageBox.Show("Nie rozpoznane urządzenie", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If

            Catch ex As Exception
                MessageBox.Show("Błąd komunikacji z kolektorem" & vbNewLine & ex.Message, "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
            ' Also reached after the inner catch, so the port is closed after any read or write
            ' error. A failure to open skips this and goes to the outer message.
            SerialPortCom.Close()
        Catch ex As Exception
            MessageBox.Show("Błąd otwarcia portu" & vbNewLine & ex.Message, "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    Private Sub CheckUsuniete_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckUsuniete.CheckedChanged
        ' The group query filters on Status the same way as the product query, so toggling this
        ' changes which groups are listed.
        CheckListaGrup()
    End Sub

    Private Sub TextBazaKCFirma_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBazaKCFirma.TextChanged
        ' Runs on every change of the text, including each typed character, and each call tries to
        ' open the database with a 3-second timeout.
        CheckListaGrup()
    End Sub
End Class
