' Persists application settings in the current user's registry. Named parameters such as a
' file-number counter go under a per-application key with a subkey per group, read through
' OdczytParam and written through ZapiszParam. Form bounds and grid column widths and order go
' through the VB SaveSetting/GetSetting store under the application name. Each Zapisz routine is
' meant to be paired with its Odczytaj counterpart, which falls back to the control's current
' values when nothing is stored.
Imports Microsoft.Win32
Module Module1
    Friend NazwaApl As String = "CPT-8x00 PRO - Zaldazo Sklep Skoczów"
    Function Numer() As String
        ' Formats the stored counter to five digits: a stored 42 becomes "00042"; with nothing
        ' stored it gives "00000". A non-numeric stored value makes CInt throw.
        Return CInt(OdczytParam("Lista Plików Inw.", "Nr", "0")).ToString("00000")
    End Function
    Function NowyNumer() As String
        ' Reads, increments and saves the counter, then returns the new value: a stored 42 is
        ' saved as 43 and "00043" is returned.
        Dim X As Integer = CInt(OdczytParam("Lista Plików Inw.", "Nr", "0"))
        X = X + 1
        ZapiszParam("Lista Plików Inw.", "Nr", X)
        Return X.ToString("00000")
    End Function
    Friend Sub ZapiszParam(ByVal Grupa As String, ByVal NazwaParam As String, ByVal WartoscParam As String)
        Try
            Dim Klucz As RegistryKey
            ' CreateSubKey opens the group key, creating it if absent, so the first write succeeds
            ' without any setup.
            Klucz = Registry.CurrentUser.CreateSubKey("SOFTWARE\\PELRIMEX\\" & NazwaApl & "\\" & Grupa, RegistryKeyPermissionCheck.ReadWriteSubTree)
            Klucz.SetValue(NazwaParam, WartoscParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Friend Function OdczytParam(ByVal Grupa As String, ByVal NazwaParam As String, ByVal WartoscDomyslna As String) As String
        'Odczytuje i zwraca wartość parametru z Rejestru Systemowego.
        Try
            Dim Klucz As RegistryKey
            Klucz = Registry.CurrentUser.OpenSubKey("SOFTWARE\\PELRIMEX\\" & NazwaApl & "\\" & Grupa, False)
            ' A missing group key and a missing value both yield the caller's default.
            If Klucz Is Nothing Then
                Return WartoscDomyslna
            Else
                Return CStr(Klucz.GetValue(NazwaParam, WartoscDomyslna))
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Sub UsunParam(ByVal Grupa As String, ByVal NazwaParam As String)
        Try
            Dim Klucz As RegistryKey
            Klucz = Registry.CurrentUser.CreateSubKey("SOFTWARE\\PELRIMEX\\" & NazwaApl & "\\" & Grupa, RegistryKeyPermissionCheck.ReadWriteSubTree)
            ' Passing False means a value that does not exist is ignored instead of raising an
            ' error.
            Klucz.DeleteValue(NazwaParam, False)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Public Sub ZapiszPoz(ByRef Formul As Form)
        ' Bounds are saved only in the Normal state, so the size of a maximized or minimized
        ' window never replaces the restored bounds.
        If Formul.WindowState = FormWindowState.Normal Then
            SaveSetting(NazwaApl, Formul.Name, "Left", Formul.Left)
            SaveSetting(NazwaApl, Formul.Name, "Top", Formul.Top)
            SaveSetting(NazwaApl, Formul.Name, "Width", Formul.Width)
            SaveSetting(NazwaApl, Formul.Name, "Height", Formul.Height)
        End If
        SaveSetting(NazwaApl, Formul.Name, "WindowState", Formul.WindowState)
    End Sub
    Public Sub ZapiszTylkoPoz(ByRef Formul As Form)
        If Formul.WindowState = FormWindowState.Normal Then
            SaveSetting(NazwaApl, Formul.Name, "Left", Formul.Left)
            SaveSetting(NazwaApl, Formul.Name, "Top", Formul.Top)
        End If
    End Sub
    Public Sub OdczytajPoz(ByRef Formul As Form)
        ' The form's current bounds serve both as GetSetting defaults and as the restore point if
        ' any conversion fails.
        Dim Lewo As Integer = Formul.Left
        Dim Gora As Integer = Formul.Top
        Dim Szer As Integer = Formul.Width
        Dim Wys As Integer = Formul.Height
        Try
            Formul.Left = GetSetting(NazwaApl, Formul.Name, "Left", CStr(Lewo))
            Formul.Top = GetSetting(NazwaApl, Formul.Name, "Top", CStr(Gora))
            Formul.Width = GetSetting(NazwaApl, Formul.Name, "Width", CStr(Szer))
            Formul.Height = GetSetting(NazwaApl, Formul.Name, "Height", CStr(Wys))
            Select Case Formul.Name
                Case "FormMain", "FormUmowy", "FormAgenci", "FormFinanse", "FormInstytucje", "FormLogZmianUmow", "FormReferenci", "FormUmowyPrzyp"
                    ' WindowState is restored only for the listed form names. For a listed form
                    ' with nothing saved, converting "" throws, and the Catch resets all bounds
                    ' and sets Normal.
                    Formul.WindowState = GetSetting(NazwaApl, Formul.Name, "WindowState", "")
                Case ""
            End Select
        Catch ex As Exception
            Formul.Left = Lewo
            Formul.Top = Gora
            Formul.Width = Szer
            Formul.Height = Wys
            Formul.WindowState = FormWindowState.Normal
        End Try
    End Sub
    Public Sub OdczytajTylkoPoz(ByRef Formul As Form)
        Dim Lewo As Integer = Formul.Left
        Dim Gora As Integer = Formul.Top
        Try
            Formul.Left = GetSetting(NazwaApl, Formul.Name, "Left", CStr(Lewo))
            Formul.Top = GetSetting(NazwaApl, Formul.Name, "Top", CStr(Gora))
        Catch ex As Exception
            Formul.Left = Lewo
            Formul.Top = Gora
        End Try
    End Sub
    
    Friend Sub ZapiszTabele(ByRef Tabela As DataGridView)
        Dim kol As DataGridViewColumn
        For Each kol In Tabela.Columns
            'zapisuje szerokość kolumn
            SaveSetting(NazwaApl, "Szerokość kolumn", kol.Name, kol.Width)
            'zapisuje kolejność kolumn
            SaveSetting(NazwaApl, "Kolejnosc kolumn", kol.Name, kol.DisplayIndex)
        Next
    End Sub
    Friend Sub OdczytajTabele(ByRef Tabela As DataGridView)
        Dim kol As DataGridViewColumn
        Dim strSzer As String
        Dim strKolej As String
        For Each kol In Tabela.Columns
            'odczytuje szerokość kolumn
            strSzer = GetSetting(NazwaApl, "Szerokość kolumn", kol.Name, "")
            'odczytuje kolejność kolumn
            strKolej = GetSetting(NazwaApl, "Kolejnosc kolumn", kol.Name, "")
            'ustawia szerkość kolumn
            If strSzer <> "" Then
                Try
                    kol.Width = CInt(strSzer)
                Catch ex As Exception
                End Try
            End If
            'ustawia kolejność kolumn
            If strKolej <> "" Then
                Try
                    ' An unparsable or out-of-range index is swallowed. Setting one column's
                    ' DisplayIndex can shift the others, so the final order depends on the
                    ' enumeration order.
                    kol.DisplayIndex = CInt(strKolej)
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub
End Module
