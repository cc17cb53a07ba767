Imports CPT8x00_WyslijOdbierz.FormWeWy.TypTransmisji
Imports System.IO.Ports
Imports System.Threading

Partial Public Class FormWeWy
    Inherits System.Windows.Forms.Form

    Enum TypTransmisji
        Zmiany
        Wszystko
    End Enum

    ''' <summary>
    ''' Prints one label for each row whose column 1 is ticked. Each row is sent as a single DRUK-DB
    ''' command, and the next row waits until the device has answered or the wait has run out.
    ''' </summary>
    Private Sub ButDrukuj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDrukuj.Click
        If LblNumerSeryjny.Text = "---" Then StatusKolektora()

        BlokujBut()

        ' The port is always closed and reopened after a 300 ms pause, so every print run starts
        ' on a fresh connection.
        If SerialPortCom.IsOpen = True Then SerialPortCom.Close()
        Thread.Sleep(300)
        Try
            UstawComa()
            SerialPortCom.Open()
        Catch ex As Exception
            MessageBox.Show("Wciśnij klawisz 6 w głównym menu kolektora i umieść kolektor w doku komunikacyjnym" & vbCrLf & vbCrLf & "oraz włącz drukarkę etykiet".ToUpper, "Wydruk etykiet", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

        ' This retry runs after the user has dismissed the prompt. If opening still fails, the
        ' buttons are released and nothing is sent.
        Try
            If SerialPortCom.IsOpen = False Then
                UstawComa()
                SerialPortCom.Open()
            End If
        Catch ex As Exception
            MessageBox.Show("Błąd otwarcia portu" & vbCrLf & ex.Message, "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            OdBlokujBut()
            Exit Sub
        End Try

        Try
            For Each row As DataGridViewRow In DataGridViewTowary.Rows
                If row.Cells(1).Value = True Then


                    Dim EAN As String = row.Cells(4).Value & " "
                    Dim nazwa As String = row.Cells(2).Value & " "
                    Dim cenadetaliczna As Decimal = row.Cells(3).Value
                    Dim cenazakupu As Decimal = 0
                    Dim rabat As Decimal = 0
                    ' Both the purchase price and rabat are zero here, so the stock field is just
                    ' Num3 of zero. If that text is wider than DlugStan, " ---" is sent instead.
                    Dim stan As String = Num3(rabat)
                    If stan.Length > DlugStan Then stan = " ---"

                    Dim Vat As String = row.Cells(10).Value & " "
                    Dim JM As String = row.Cells(6).Value & " "
                    Dim CKU As String = row.Cells(5).Value & " "
                    Dim przelicz As Decimal = row.Cells(7).Value
                    ' WysylacUrz and DataZmiany are sent as blank fields. After Trim they are
                    ' empty and only the padding from Txt fills their width.
                    Dim WysylacUrz As String = " "
                    Dim DataZmiany As String = " "
                    Dim producent As String = row.Cells(11).Value & " "
                    Dim JM2 As String = row.Cells(12).Value & " "

                    ' An empty barcode falls back to the code in column 5. For example, EAN " "
                    ' and CKU "12345 " give "12345". Otherwise the barcode is only trimmed.
                    If EAN.Trim = "" Then EAN = CKU.Trim Else EAN = EAN.Trim

                    ' A code wider than DlugKod skips sending this row only. The loop then goes on
                    ' to the confirmation and the next ticked row.
                    If EAN.Length > DlugKod Then
                        MessageBox.Show("Kod kreskowy jest za długi", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else

                        ' The record is a run of fixed-width fields in a fixed order, with "?"
                        ' removed from the code. The field order and widths must match the device
                        ' program, which answers BAD-DRUK-DB when they do not.
                        Dim tekst As String = "DRUK-DB:" & Txt(EAN.Replace("?", ""), DlugKod) & Txt(nazwa, DlugNazwa) & Num(cenadetaliczna, DlugCenaDet) & Num(cenazakupu, DlugCenaZak) & Txt(stan, DlugStan) & Txt(Vat, DlugVAT) & Txt(JM.Trim, DlugJM) & Txt(CKU.Trim, DlugCKU) & Num3(przelicz, DlugPrzelicznik) & Txt(WysylacUrz.Trim, DlugWysylacUrz) & Txt(DataZmiany.Trim, DlugDataZmiany)
                        tekst &= Txt(producent, DlugProducent)
                        ' The producer field is always appended. The second unit field is appended
                        ' only when the last status reported a device version whose text has a J
                        ' after "ver.".
                        If JM2Wbazie = True Then tekst &= Txt(JM2, DlugJM2)
                        ' The CR ends the command, as with every other command sent to the device.
                        tekst &= vbCr

                        Dim Bajty As Byte() = System.Text.Encoding.Default.GetBytes(tekst)
                        SerialPortCom.Write(Bajty, 0, Bajty.Length)


                        ' The wait allows up to 1000 passes of a 10 ms sleep, so at least about 10
                        ' s. After 80 passes, about 0.8 s, the please-wait label is shown.
                        Dim ticks As Integer = 0
                        Dim TextOdczytu As String = ""
                        Dim Wyslano As Boolean = False
                        Do While ticks < 1000
                            ' Replies are appended across reads because a status word may arrive
                            ' split over several chunks.
                            Do While SerialPortCom.BytesToRead > 0
                                TextOdczytu &= SerialPortCom.ReadExisting
                            Loop

                            ' Only OK-DRUK-DB leaves just the wait loop so the next row can be
                            ' printed. The three error replies use Exit Try, which drops all
                            ' remaining rows and goes straight to closing the port.
                            If TextOdczytu.IndexOf("OK-DRUK-DB") >= 0 Then
                                Wyslano = True
                                Exit Do
                            ElseIf TextOdczytu.IndexOf("NO-DRUK-DB") >= 0 Then
                                Wyslano = True
                                MessageBox.Show("Brak połączenia z drukarką" & vbCrLf & "Upewnij się, że drukarka jest włączona i bluetooth jest aktywny.", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Exit Try
                            ElseIf TextOdczytu.IndexOf("BAD-DRUK-DB") >= 0 Then
                                Wyslano = True
                                MessageBox.Show("Nieprawidłowy format danych." & vbCrLf & "Wygląda, na to, że posiadasz niewłaściwą wersję opgoramowania.", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Try
                            ElseIf TextOdczytu.IndexOf("ERR-UNKNOWN") >= 0 Then
                                Wyslano = True
                                MessageBox.Show("Zainstalowane oprogramowanie w kolektorze nie obsługuje wydruków on-line z komputera", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Exit Try
                            End If

                            'Odczekaj
                            Thread.Sleep(10)
                            ticks += 1
                            If ticks = 80 Then LblProszeCzekac.Visible = True
                            ' DoEvents lets the form repaint the label and stay responsive while
                            ' this blocking loop runs on the UI thread.
                            Application.DoEvents()

                        Loop
                        LblProszeCzekac.Visible = False
                        Application.DoEvents()


                        ' Wyslano is still False only when the whole wait ended without any
                        ' recognised reply. That also stops the remaining rows.
                        If Wyslano = False Then
                            MessageBox.Show("Brak połączenia z kolektorem", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Try
                        End If
                    End If


                    ' When confirmation is on, the question comes after every ticked row. No turns
                    ' it off for the rest of the run, and Cancel stops the remaining rows.
                    If CheckPotwierdzKazdaEtyk.Checked = True Then
                        Dim d As DialogResult = MessageBox.Show("Oderwij wydrukowaną etykietę" & vbCrLf & "Czy pytać przy kolejnym wydruku?", "Wydruk", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                        If d = Windows.Forms.DialogResult.No Then CheckPotwierdzKazdaEtyk.Checked = False
                        If d = Windows.Forms.DialogResult.Cancel Then Exit Try
                    End If

                End If
            Next
        Catch ex As Exception
            ' Any exception, such as a failed cell conversion or a port write error, ends the
            ' whole run here.
            MessageBox.Show("Wystąpił błąd podczas przygotowanie wydruku" & vbCrLf & ex.Message, "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        LblProszeCzekac.Visible = False

        Try
            SerialPortCom.Close()
        Catch ex As Exception

        End Try

        OdBlokujBut()
    End Sub

    Private Sub DataGridViewTowary_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridViewTowary.KeyDown
        ' Enter prints the single selected row. The print button's Enabled state is the guard, so
        ' this works only when that button could be pressed.
        If e.KeyData = Keys.Enter And DataGridViewTowary.SelectedRows.Count = 1 And ButDrukuj.Enabled = True Then
            DrukujJeden()
        End If
    End Sub

    ''' <summary>
    ''' Same protocol as ButDrukuj_Click, but for the one selected row, with no checkbox test and no
    ''' per-label confirmation. Every failure ends the attempt through Exit Try, and the port is
    ''' still closed afterwards.
    ''' </summary>
    Private Sub DrukujJeden()
        If LblNumerSeryjny.Text = "---" Then StatusKolektora()

        BlokujBut()

        If SerialPortCom.IsOpen = True Then SerialPortCom.Close()
        Thread.Sleep(300)
        Try
            UstawComa()
            SerialPortCom.Open()
        Catch ex As Exception
            MessageBox.Show("Wciśnij klawisz 6 w głównym menu kolektora i umieść kolektor w doku komunikacyjnym" & vbCrLf & vbCrLf & "oraz włącz drukarkę etykiet".ToUpper, "Wydruk etykiet", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

        Try
            If SerialPortCom.IsOpen = False Then
                UstawComa()
                SerialPortCom.Open()
            End If
        Catch ex As Exception
            MessageBox.Show("Błąd otwarcia portu" & vbCrLf & ex.Message, "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            OdBlokujBut()
            Exit Sub
        End Try

        Try
            ' Both callers check that exactly one row is selected, so index 0 exists.
            Dim row As DataGridViewRow = DataGridViewTowary.SelectedRows(0)


            Dim EAN As String = row.Cells(4).Value & " "
            Dim nazwa As String = row.Cells(2).Value & " "
            Dim cenadetaliczna As Decimal = row.Cells(3).Value
            Dim cenazakupu As Decimal = 0
            Dim rabat As Decimal = 0
            Dim stan As String = Num3(rabat)
            If stan.Length > DlugStan Then stan = " ---"

            Dim Vat As String = row.Cells(10).Value & " "
            Dim JM As String = row.Cells(6).Value & " "
            Dim CKU As String = row.Cells(5).Value & " "
            Dim przelicz As Decimal = row.Cells(7).Value
            Dim WysylacUrz As String = " "
            Dim DataZmiany As String = " "
            Dim producent As String = row.Cells(11).Value & " "
            Dim JM2 As String = row.Cells(12).Value & " "

            If EAN.Trim = "" Then EAN = CKU.Trim Else EAN = EAN.Trim

            If EAN.Length > DlugKod Then
                MessageBox.Show("Kod kreskowy jest za długi", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' A code that is too long aborts this single print before anything is written to
                ' the port.
                Exit Try
            End If


            Dim tekst As String = "DRUK-DB:" & Txt(EAN.Replace("?", ""), DlugKod) & Txt(nazwa, DlugNazwa) & Num(cenadetaliczna, DlugCenaDet) & Num(cenazakupu, DlugCenaZak) & Txt(stan, DlugStan) & Txt(Vat, DlugVAT) & Txt(JM.Trim, DlugJM) & Txt(CKU.Trim, DlugCKU) & Num3(przelicz, DlugPrzelicznik) & Txt(WysylacUrz.Trim, DlugWysylacUrz) & Txt(DataZmiany.Trim, DlugDataZmiany)
            tekst &= Txt(producent, DlugProducent)
            If JM2Wbazie = True Then tekst &= Txt(JM2, DlugJM2)
            tekst &= vbCr

            Dim Bajty As Byte() = System.Text.Encoding.Default.GetBytes(tekst)
            SerialPortCom.Write(Bajty, 0, Bajty.Length)


            Dim ticks As Integer = 0
            Dim TextOdczytu As String = ""
            Dim Wyslano As Boolean = False
            Do While ticks < 1000
                Do While SerialPortCom.BytesToRead > 0
                    TextOdczytu &= SerialPortCom.ReadExisting
                Loop

                If TextOdczytu.IndexOf("OK-DRUK-DB") >= 0 Then
                    Wyslano = True
                    Exit Do
                ElseIf TextOdczytu.IndexOf("NO-DRUK-DB") >= 0 Then
                    Wyslano = True
                    MessageBox.Show("Brak połączenia z drukarką" & vbCrLf & "Upewnij się, że drukarka jest włączona i bluetooth jest aktywny.", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Try
                ElseIf TextOdczytu.IndexOf("BAD-DRUK-DB") >= 0 Then
                    Wyslano = True
                    MessageBox.Show("Nieprawidłowy format danych." & vbCrLf & "Wygląda, na to, że posiadasz niewłaściwą wersję opgoramowania.", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Try
                ElseIf TextOdczytu.IndexOf("ERR-UNKNOWN") >= 0 Then
                    Wyslano = True
                    MessageBox.Show("Zainstalowane oprogramowanie w kolektorze nie obsługuje wydruków on-line z komputera", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Try
                End If

                'Odczekaj
                Thread.Sleep(10)
                ticks += 1
                If ticks = 80 Then LblProszeCzekac.Visible = True
                Application.DoEvents()

            Loop
            LblProszeCzekac.Visible = False
            Application.DoEvents()


            If Wyslano = False Then
                MessageBox.Show("Brak połączenia z kolektorem", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Try
            End If
        Catch ex As Exception
            MessageBox.Show("Wystąpił błąd podczas przygotowanie wydruku" & vbCrLf & ex.Message, "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        LblProszeCzekac.Visible = False

        Try
            SerialPortCom.Close()
        Catch ex As Exception

        End Try

        OdBlokujBut()

    End Sub

    ''' <summary>
    ''' A left double-click prints the single selected row, under the same guard as the Enter key.
    ''' </summary>
    Private Sub DataGridViewTowary_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridViewTowary.MouseDoubleClick
        If e.Button = Windows.Forms.MouseButtons.Left And DataGridViewTowary.SelectedRows.Count = 1 And ButDrukuj.Enabled = True Then
            DrukujJeden()
        End If
    End Sub

End Class
