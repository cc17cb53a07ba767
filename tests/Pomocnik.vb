Imports System.Diagnostics
Imports System.IO.Ports
Imports System.Reflection
Imports System.Threading
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What every test starts from: an empty folder for documents, a KC-Firma database made from
''' stubs/kcfirma.sql, the programs' settings in the registry and, on demand, the collector
''' stand-in on COM7.
''' </summary>
Public MustInherit Class Srodowisko
    Implements IDisposable

    Protected ReadOnly Katalog As String = Path.Combine(Path.GetTempPath(), "cpt-" & Guid.NewGuid().ToString("N"))
    Protected ReadOnly Baza As String = Path.Combine(Katalog, "Dane", "Demo.DAN")
    Protected Etykiety As String = Path.Combine(Katalog, "etykiety.txt")
    ''' <summary>The Program line that the collector stand-in reports.</summary>
    Protected ProgramKolektora As String = "PCM ver.2"
    ''' <summary>The text of each message box that the last job opened, in order.</summary>
    Protected ReadOnly Teksty As New List(Of String)
    ''' <summary>FormWeWy's copy of the collector's database.</summary>
    Protected ReadOnly KopiaBazy As String = Path.Combine(Application.UserAppDataPath, "Baza KOL-0001.txt")
    Private Socat As Process
    Private ReadOnly Posprzataj As New List(Of String)

    ' The programs' own spelling: Mono keeps one handle per spelling of a key path.
    Protected Const NazwaApl As String = "CPT-8x00 PRO - KC-Firma"
    Protected Const Klucz As String = "SOFTWARE\\PELRIMEX\\CPT-8x00 PRO - KC-Firma"
    Protected Const DaneDemo As String =
        "INSERT INTO Jednostki VALUES (1,'szt'),(2,'kg');" &
        "INSERT INTO Grupy VALUES (1,'Napoje',1),(2,'Słodycze',1),(3,'Wycofane',0);" &
        "INSERT INTO Klasyfikacja VALUES (1,'Grupa',2),(2,'Producent',3);" &
        "INSERT INTO Klasyfikacja2 VALUES ('001',2,'Wedel'),('002',2,'Tymbark'),('000',2,'Brak');" &
        "INSERT INTO Towary VALUES (1,'Sok jabłkowy','S1','5901234567890',3.5,2.1,10,13,1,1,2,-1,2,12,'01002',1,1);" &
        "INSERT INTO Towary VALUES (2,'Czekolada','C1','5907777777777',5.99,4,20.5,14,0.1,1,NULL,0,1,10,'02001',1,2);" &
        "INSERT INTO Towary VALUES (3,'Bułka','B1',NULL,0.8,0.5,100,9,1,1,NULL,0,0,0,'00000',1,2);" &
        "INSERT INTO Towary VALUES (4,'Guma','G1','12345',1,0.5,1,13,1,1,NULL,0,0,0,'00000',1,1);" &
        "INSERT INTO Towary VALUES (5,'Oranżada','O1','5900000000001',1,0.5,1,13,1,1,NULL,0,0,0,'00000',0,3);" &
        "INSERT INTO Towary VALUES (6,'Woda','W1','59012345678901234',1,0.5,1,13,1,1,NULL,0,0,0,'00000',1,1);" &
        "INSERT INTO TowaryKodyKreskowe VALUES (1,1,'5901234567906',0,6),(2,2,'123',7,1);" &
        "INSERT INTO TowSzczegoly VALUES (1,1,'2026-11-01 10:00:00'),(2,1,'2026-12-01 09:30:00');" &
        "INSERT INTO DokPromocje VALUES (1,'PROM/1',datetime('now','start of day','-5 days'),datetime('now','start of day','+20 days'),'1899-12-30 08:00:00','1899-12-30 20:00:00',1,0,1)," &
        "(2,'PROM/2',datetime('now','start of day','-10 days'),datetime('now','start of day','+1 days'),'1899-12-30 00:00:00','1899-12-30 23:59:00',0,1,0)," &
        "(3,'PROM/3',datetime('now','start of day','-30 days'),datetime('now','start of day','-20 days'),'1899-12-30 00:00:00','1899-12-30 23:59:00',2,0,1);" &
        "INSERT INTO HistoriaPromocje VALUES (1,1,1,2.99,3.5),(2,1,2,4.99,5.99),(3,2,2,4.5,5.99);"

    Protected Sub New()
        Directory.CreateDirectory(Path.Combine(Katalog, "Dane"))
        Directory.CreateDirectory(Path.Combine(Katalog, "terminal"))
        ObokProgramu("ir_read.txt")
        SQL(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "kcfirma.sql")) & DaneDemo)
        ' Values are emptied through the keys as the programs spell them: Mono keeps one handle
        ' per spelling, and a deleted key would come back with the values of another handle.
        For Each Grupa As String In {"Konfiguracja", "Grupy"}
            Dim Wartosci As RegistryKey = Registry.CurrentUser.CreateSubKey(Klucz & "\\" & Grupa)
            Array.ForEach(Wartosci.GetValueNames(), Sub(n) Wartosci.DeleteValue(n))
        Next
        For Each Sekcja As String In {"FormWeWy", "Szerokość kolumn", "Kolejnosc kolumn", "Widoczność kolumn", "Podział okna"}
            Dim Wartosci(,) As String = GetAllSettings(NazwaApl, Sekcja)
            For i As Integer = 0 To If(Wartosci Is Nothing, -1, Wartosci.GetUpperBound(0))
                DeleteSetting(NazwaApl, Sekcja, Wartosci(i, 0))
            Next
        Next
        File.Delete(KopiaBazy)
        Ustaw("Katalog Plików", Katalog, "Baza danych", Baza, "Transmisyjny", "Tak", "Kasuj bez pytania", "Tak",
              "Domyślne urządzenie/port", "8400 VCOM", "Numer portu Com dla 8400 VCOM", "7",
              "Katalog transmisji z kolektorem danych", Path.Combine(Katalog, "terminal"))
    End Sub

    ''' <summary>Runs SQL on the test database with sqlite3, as the README makes one.</summary>
    Protected Sub SQL(ByVal Polecenia As String)
        Dim Proces As Process = Process.Start(New ProcessStartInfo("sqlite3", """" & Baza & """") With {.UseShellExecute = False, .RedirectStandardInput = True})
        Proces.StandardInput.Write(Polecenia)
        Proces.StandardInput.Close()
        Proces.WaitForExit()
    End Sub

    ''' <summary>Settings as Konfig writes them: pairs of name and value in a group's key.</summary>
    Protected Sub Ustaw(ByVal ParamArray Pary() As String)
        UstawW("Konfiguracja", Pary)
    End Sub

    Protected Sub UstawW(ByVal Grupa As String, ByVal ParamArray Pary() As String)
        Dim Wartosci As RegistryKey = Registry.CurrentUser.CreateSubKey(Klucz & "\\" & Grupa)
        For i As Integer = 0 To Pary.Length - 1 Step 2
            Wartosci.SetValue(Pary(i), Pary(i + 1))
        Next
    End Sub

    Protected Function Ustawienie(ByVal Nazwa As String, Optional ByVal Grupa As String = "Konfiguracja") As String
        Return CStr(Registry.CurrentUser.OpenSubKey(Klucz & "\\" & Grupa).GetValue(Nazwa))
    End Function

    ''' <summary>
    ''' Starts the collector stand-in behind a pty linked as COM7 in the working folder, with the
    ''' given document lines (DOK|type|name|number, POZ|code|quantity) in its memory.
    ''' </summary>
    Protected Sub Kolektor(ByVal ParamArray Dokumenty() As String)
        Zatrzymaj()
        Dim PlikDokumentow As String = Path.Combine(Katalog, "dokumenty.txt")
        File.WriteAllLines(PlikDokumentow, Dokumenty)
        Dim Skrypt As String = Path.Combine(Katalog, "kolektor.sh")
        File.WriteAllText(Skrypt, "exec mono '" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Kolektor.exe") & "' '" &
                          PlikDokumentow & "' '" & Etykiety & "' KOL-0001 '" & ProgramKolektora & "'")
        Socat = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=COM7 ""EXEC:sh " & Skrypt & """") With {.UseShellExecute = False})
        Do Until File.Exists("COM7")
            Thread.Sleep(50)
        Loop
        Zapytaj("STATUS")
    End Sub

    ''' <summary>Sends one command to the collector stand-in and returns its reply up to an OK line.</summary>
    Protected Function Zapytaj(ByVal Polecenie As String) As String
        Using Port As New SerialPort("COM7", 115200) With {.Encoding = Text.Encoding.UTF8}
            Port.Open()
            Port.Write(Polecenie & vbCr)
            Dim Odpowiedz As String = ""
            Dim Koniec As DateTime = Now.AddSeconds(10)
            Do Until Odpowiedz.Contains("OK-") AndAlso Odpowiedz.EndsWith(vbCr) OrElse Now > Koniec OrElse Polecenie.StartsWith("SYS-")
                Thread.Sleep(20)
                Odpowiedz &= Port.ReadExisting()
            Loop
            Return Odpowiedz
        End Using
    End Function

    ''' <summary>The records in the collector stand-in's database.</summary>
    Protected Function Rekordy() As String()
        Return Zapytaj("SEND-DB").Split({vbCr}, StringSplitOptions.RemoveEmptyEntries) _
            .Where(Function(l) l.StartsWith("REC-DB:")).Select(Function(l) l.Substring(7)).ToArray()
    End Function

    ''' <summary>Stops the collector stand-in: its port is gone.</summary>
    Protected Sub Zatrzymaj()
        If Socat IsNot Nothing Then
            Process.Start("kill", Socat.Id.ToString()).WaitForExit()
            Socat.WaitForExit()
        End If
        File.Delete("COM7")
    End Sub

    ''' <summary>
    ''' A path beside the program, where it writes ir_read.txt and Inwent\ and looks for CPT8xPRO.exe.
    ''' In tests the program is the test host, which runs from the SDK's folder: what a test
    ''' puts there is removed after it.
    ''' </summary>
    Protected Function ObokProgramu(ByVal Nazwa As String) As String
        Posprzataj.Add(Path.Combine(Application.StartupPath, Nazwa))
        Return Posprzataj.Last()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Zatrzymaj()
        Directory.Delete(Katalog, True)
        For Each Sciezka As String In Posprzataj
            If Directory.Exists(Sciezka) Then Directory.Delete(Sciezka, True) Else File.Delete(Sciezka)
        Next
    End Sub

    ''' <summary>
    ''' Runs a job on a UI thread of its own, as the program runs it, and closes each message box
    ''' that it opens, keeping the box's text in Teksty. Odpowiedz answers a box (Yes when it is not
    ''' given); the first file dialog is answered with Plik, or cancelled when Plik is Nothing, and
    ''' is kept as "[Plik]".
    ''' </summary>
    Protected Function Okna(ByVal Praca As Action, Optional ByVal Odpowiedz As Func(Of String, DialogResult) = Nothing, Optional ByVal Plik As String = Nothing) As List(Of String)
        Teksty.Clear()
        Dim Blad As Exception = Nothing
        Dim Watek As New Thread(
            Sub()
                Dim Zegar As New Windows.Forms.Timer With {.Interval = 100}
                AddHandler Zegar.Tick, Sub() ZamknijOkna(Odpowiedz, Plik)
                Zegar.Start()
                Try
                    Praca()
                Catch ex As Exception
                    Blad = ex
                End Try
                Zegar.Dispose()
            End Sub)
        Watek.SetApartmentState(ApartmentState.STA)
        Watek.Start()
        Watek.Join()
        If Blad IsNot Nothing Then Throw New Exception("Błąd w pracy programu", Blad)
        Return Teksty
    End Function

    ''' <summary>Opens a form as the program does, runs Praca on it, then closes it.</summary>
    Protected Function Okno(Of T As {Form, New})(ByVal Praca As Action(Of T), Optional ByVal Odpowiedz As Func(Of String, DialogResult) = Nothing, Optional ByVal Plik As String = Nothing) As List(Of String)
        Return Okna(Sub()
                        Dim Forma As New T
                        Forma.Show()
                        Praca(Forma)
                        If Not Forma.IsDisposed Then Forma.Close()
                    End Sub, Odpowiedz, Plik)
    End Function

    Private Sub ZamknijOkna(ByVal Odpowiedz As Func(Of String, DialogResult), ByVal Plik As String)
        Dim Prywatne As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        For Each Forma As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not Forma.Visible Then Continue For
            If Forma.GetType().Name = "MessageBoxForm" Then
                Dim Tekst As String = CStr(Forma.GetType().GetField("msgbox_text", Prywatne).GetValue(Forma))
                Teksty.Add(Tekst)
                Forma.DialogResult = If(Odpowiedz Is Nothing, DialogResult.Yes, Odpowiedz(Tekst))
            ElseIf Forma.GetType().Name = "DialogForm" AndAlso Not Teksty.Contains("[Plik]") Then
                Dim Dialog As Object = Forma.GetType().GetField("owner", Prywatne).GetValue(Forma)
                Teksty.Add("[Plik]")
                If Plik Is Nothing Then
                    Forma.DialogResult = DialogResult.Cancel
                Else
                    CType(GetType(FileDialog).GetField("fileNameComboBox", Prywatne).GetValue(Dialog), ComboBox).Text = Plik
                    ' Clicked after this tick, so that a box it opens is answered by the next one.
                    Forma.BeginInvoke(New Action(AddressOf CType(GetType(FileDialog).GetField("openSaveButton", Prywatne).GetValue(Dialog), Button).PerformClick))
                End If
            End If
        Next
    End Sub

End Class
