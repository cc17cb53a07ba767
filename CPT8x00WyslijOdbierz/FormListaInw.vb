''' <summary>
''' Shows the inventory file list kept as numbered entries in the "Lista Plików Inw." settings
''' section, and lets the user mark, save, delete and print those entries. On load the form restores
''' its position and grid layout, then Wypelnij rebuilds the grid from the settings and checks each
''' listed file on disk; closing saves the layout and position again. OK writes the two flag columns
''' back under each row's key. The delete buttons remove settings entries, and optionally files,
''' then refill the grid or close the form. Printing draws a bitmap of the visible grid under a
''' title through a preview opened by Button1.
''' </summary>
Public Class FormListaInw

    Private Sub FormListaInw_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ZapiszTabele(DataGridViewListaInw)
        ZapiszPoz(Me)
    End Sub

    Private Sub FormListaInw_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        OdczytajPoz(Me)
        OdczytajTabele(DataGridViewListaInw)
        Wypelnij()
    End Sub
    Sub Wypelnij()
        ' The PLINWENT path is rebuilt the same way here and in ButUsunZaznacz. The Replace
        ' collapses a doubled separator when Katalog ends in a backslash: "C:\Dane\" gives
        ' "C:\Dane\\PLSKAN", which becomes "C:\Dane\PLSKAN".
        Dim Katalog As String = OdczytParam("Konf", "Katalog", "")
        Dim Skany As String = Katalog & "\PLSKAN"
        Skany = Skany.Replace("\\PLSKAN", "\PLSKAN")
        Dim PLINWENT As String = Skany & "\PLINWENT"

        DataTableListaInw.Rows.Clear()

        ' Nr is read as the highest index, and the loop runs from 0 to nr inclusive. With nr = 3,
        ' keys 00000 through 00003 are read. A count of 0 leaves the table empty.
        Dim nr As Integer = OdczytParam("Lista Plików Inw.", "Nr", "0")
        If nr = 0 Then Exit Sub
        Dim k As String
        Dim dat() As Object
        For i = 0 To nr
            ' Keys are zero-padded to five digits, so 7 becomes "00007". The key goes into column
            ' 0, and ButOK and ButUsunZaznacz use it to rebuild the setting names.
            k = i.ToString("00000")
            ' There are nine columns: key, delete checkbox (column 1, always starting unchecked),
            ' name, date, time, file name, checked flag, completed flag and a status text.
            ReDim dat(8)
            dat(0) = k
            dat(1) = False
            dat(2) = OdczytParam("Lista Plików Inw.", k & "_NazwaKol", "")
            dat(3) = OdczytParam("Lista Plików Inw.", k & "_Data", "")
            dat(4) = OdczytParam("Lista Plików Inw.", k & "_Godz", "")
            dat(5) = OdczytParam("Lista Plików Inw.", k & "_Plik", "")
            ' Indexes with no file name, such as gaps left by deleted entries, are skipped, so
            ' grid rows need not be numbered consecutively.
            If dat(5) <> "" Then
                ' Only the exact text "True" gives a checked box. An empty or missing value gives
                ' False.
                dat(6) = IIf(OdczytParam("Lista Plików Inw.", k & "_Sprawdzony", "") = "True", True, False)
                dat(7) = IIf(OdczytParam("Lista Plików Inw.", k & "_Zrealizowany", "") = "True", True, False)
                ' Column 8 stays empty when the file exists. Otherwise it holds the missing-file
                ' note, which the loop below uses to colour the row.
                dat(8) = IIf(System.IO.File.Exists(PLINWENT & "\" & dat(5)) = True, "", "Brak pliku na dysku")
                DataTableListaInw.Rows.Add(dat)
            End If
        Next

        ' This runs after the table is filled, so the bound grid already has one row per added
        ' entry in the same order.
        For i = 0 To DataGridViewListaInw.Rows.Count - 1
            If DataGridViewListaInw.Rows(i).Cells(8).Value <> "" Then
                DataGridViewListaInw.Rows(i).DefaultCellStyle.BackColor = Color.LightPink
            End If
        Next
    End Sub

    Private Sub ButtonAnuluj_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAnuluj.Click
        Me.Close()
    End Sub

    Private Sub ButOK_Click(sender As System.Object, e As System.EventArgs) Handles ButOK.Click
        Try
            If DataGridViewListaInw.Rows.Count = 0 Then
                Me.Close()
                Exit Sub
            End If
            Dim i As Integer = 0
            ' Each row's two flags are saved under its column 0 key, overwriting the stored
            ' values. The form stays open afterwards.
            For i = 0 To DataGridViewListaInw.Rows.Count - 1
                ZapiszParam("Lista Plików Inw.", DataGridViewListaInw.Rows(i).Cells(0).Value & "_Sprawdzony", DataGridViewListaInw.Rows(i).Cells(6).Value)
                ZapiszParam("Lista Plików Inw.", DataGridViewListaInw.Rows(i).Cells(0).Value & "_Zrealizowany", DataGridViewListaInw.Rows(i).Cells(7).Value)
            Next
        Catch Ex As Exception
            MessageBox.Show("Błąd przy zapisie tabeli" & vbNewLine & Ex.Message, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub ButUsunWszystkie_Click(sender As System.Object, e As System.EventArgs) Handles ButUsunWszystkie.Click
        ' No is the default button, so pressing Enter does not clear the list.
        If MessageBox.Show("Czy na pewno chcesz wyczyścić całą listę plików ?", "Uwaga", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
            Try
                ' Removing the whole settings subtree under the current user drops every entry and
                ' the Nr counter. The next Wypelnij then sees nr = 0 and shows an empty list.
                ' Files on disk are left in place.
                Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\\PELRIMEX\\" & NazwaApl & "\\Lista Plików Inw.")
                Me.Close()
            Catch Ex As Exception
                MessageBox.Show("Błąd przy usuwaniu całej tabeli" & vbNewLine & Ex.Message, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub ButUsunZaznacz_Click(sender As System.Object, e As System.EventArgs) Handles ButUsunZaznacz.Click
        Try
            If DataGridViewListaInw.Rows.Count = 0 Then
                Exit Sub
            End If
            ' Kom1 makes the removal prompt appear once, at the first checked row. Kom2 makes the
            ' file-deletion prompt appear once, at the first checked row whose file exists. Kom3
            ' keeps that answer for every later row.
            Dim Kom1 As Boolean = True
            Dim Kom2 As Boolean = True
            Dim Kom3 As Boolean = False


            Dim Katalog As String = OdczytParam("Konf", "Katalog", "")
            Dim Skany As String = Katalog & "\PLSKAN"
            Skany = Skany.Replace("\\PLSKAN", "\PLSKAN")
            Dim PLINWENT As String = Skany & "\PLINWENT"

            Dim i As Integer = 0
            ' The grid is not changed inside this loop, because only settings are removed. Row
            ' indexes therefore stay valid until Wypelnij rebuilds the table at the end.
            For i = 0 To DataGridViewListaInw.Rows.Count - 1
                If DataGridViewListaInw.Rows(i).Cells(1).Value = True Then
                    If Kom1 = True Then
                        If MessageBox.Show("Czy na pewno chcesz usunąć wybrane pozycje z listy ?", "Uwaga", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
                            Kom1 = False
                        Else
                            ' Refusing the first prompt exits before anything has been removed, so
                            ' no refill is needed.
                            Exit Sub
                        End If
                    End If
                    ' Rows whose file is already missing skip the file prompt entirely. Their
                    ' settings are still removed.
                    If System.IO.File.Exists(PLINWENT & "\" & DataGridViewListaInw.Rows(i).Cells(5).Value) = True Then
                        If Kom2 = True Then
                            Select Case MessageBox.Show("Czy chcesz także usunąć wskazane pliki z dysku ?", "Uwaga", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                                Case System.Windows.Forms.DialogResult.Yes
                                    Kom2 = False
                                    Kom3 = True
                                Case System.Windows.Forms.DialogResult.No
                                    Kom2 = False
                                    Kom3 = False
                                Case System.Windows.Forms.DialogResult.Cancel
                                    ' Rows handled before this prompt have already had their
                                    ' settings removed, so the grid is refilled.
                                    Wypelnij()
                                    Exit Sub
                            End Select
                        End If
                        If Kom3 = True Then
                            System.IO.File.Delete(PLINWENT & "\" & DataGridViewListaInw.Rows(i).Cells(5).Value)
                        End If
                    End If
                    ' All six settings of the entry are removed, so Wypelnij skips this index from
                    ' now on because its file name is empty.
                    UsunParam("Lista Plików Inw.", DataGridViewListaInw.Rows(i).Cells(0).Value & "_NazwaKol")
                    UsunParam("Lista Plików Inw.", DataGridViewListaInw.Rows(i).Cells(0).Value & "_Data")
                    UsunParam("Lista Plików Inw.", DataGridViewListaInw.Rows(i).Cells(0).Value & "_Godz")
                    UsunParam("Lista Plików Inw.", DataGridViewListaInw.Rows(i).Cells(0).Value & "_Plik")
                    UsunParam("Lista Plików Inw.", DataGridViewListaInw.Rows(i).Cells(0).Value & "_Sprawdzony")
                    UsunParam("Lista Plików Inw.", DataGridViewListaInw.Rows(i).Cells(0).Value & "_Zrealizowany")
                End If
            Next
            Wypelnij()
        Catch Ex As Exception
            MessageBox.Show("Błąd przy zapisie tabeli" & vbNewLine & Ex.Message, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub Button1_Click_1(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Podgląd()
    End Sub

    Sub Drukuj()
        ' Printing starts straight away on the default printer settings, with no dialog or
        ' preview.
        PrintDocument1 = New Drawing.Printing.PrintDocument()
        PrintDocument1.DocumentName = Application.ProductName 'zmiana nazwy wydruku
        PrintDocument1.Print()
    End Sub

    Sub Podgląd()
        ' A new document is created for each preview. Because PrintDocument1 is declared
        ' WithEvents, assigning it reconnects the PrintPage handler below.
        PrintDocument1 = New Drawing.Printing.PrintDocument()
        PrintDocument1.DocumentName = Application.ProductName
        Dim prtdialog As New PrintDialog()
        ' Cancelling the printer dialog ends the method before any preview is built.
        If prtdialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        PrintDocument1.PrinterSettings = prtdialog.PrinterSettings
        PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        PrintPreviewDialog1.Document = Me.PrintDocument1
        PrintPreviewDialog1.Enabled = True
        PrintPreviewDialog1.Name = "Lista plików inwentaryzacji"
        PrintPreviewDialog1.Visible = False
        ' Show opens the preview without blocking, so the list form stays usable while the preview
        ' is open.
        PrintPreviewDialog1.Show()
        PrintPreviewDialog1.Activate()
    End Sub


    Private Sub PrintDocument1_PrintPage(sender As Object, e As Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' Only the grid's displayed area is captured, so rows scrolled out of view are not
        ' printed. HasMorePages is never set, so the output is always a single page.
        Dim s = DataGridViewListaInw.DisplayRectangle
        Dim bm As New Bitmap(s.Width, DataGridViewListaInw.DisplayRectangle.Height)
        DataGridViewListaInw.DrawToBitmap(bm, DataGridViewListaInw.DisplayRectangle)

        Dim font4mm = New Drawing.Font("Arial", 4, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Millimeter)
        Dim font6mm = New Drawing.Font("Arial", 6, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Millimeter)

        ' All coordinates below are in millimetres. The title is centred in a band 200 mm wide and
        ' 20 mm high starting 10 mm from the left, and the grid image starts 20 mm down.
        e.Graphics.PageUnit = Drawing.GraphicsUnit.Millimeter 'jednostka w milimetrach

        Dim format = New Drawing.StringFormat()
        format.LineAlignment = Drawing.StringAlignment.Center
        format.Alignment = Drawing.StringAlignment.Center
        format.Trimming = Drawing.StringTrimming.None
        format.FormatFlags = Drawing.StringFormatFlags.LineLimit 'tniemy jak nie miesci sie linii

        e.Graphics.DrawString("Lista plików inwentaryzacji", font6mm, Drawing.Brushes.Black, New Drawing.RectangleF(10, 0, 200, 20), format)
        Try
            e.Graphics.DrawImage(bm, 10, 20)
        Catch ex As Exception
            ' If the bitmap cannot be drawn, a red "błąd" note is printed where the image would
            ' be, top-aligned in a 100 × 8 mm box.
            format.LineAlignment = Drawing.StringAlignment.Near
            e.Graphics.DrawString("błąd", font4mm, Drawing.Brushes.Red, New Drawing.RectangleF(10, 20, 100, 8), format)
        End Try
    End Sub
End Class
