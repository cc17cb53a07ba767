Imports CPT8xPRO

Public Class CPT8xPRO_Testy
    Inherits Srodowisko

    ''' <summary>
    ''' Reads a document written into the "nowe" folder under Katalog.
    ''' </summary>
    Private Function Nowe(ByVal Nazwa As String) As String
        Return File.ReadAllText(Path.Combine(Katalog, "nowe", Nazwa))
    End Function

    <Fact>
    Public Sub P1_OdczytDokumentowPrzyStarcie()
        ' Both PZ AP-M8N 130 documents are expected to be kept, the second as "- kopia 1".
        ' "Inwentaryzacja" becomes "Inw." and the slash in A/B becomes a dash in the file name.
        Kolektor("DOK|PZ|AP-M8N|130", "POZ|5901234567890|12", "DOK|Inwentaryzacja|TT|12", "POZ|5907777777777|3",
                 "DOK|Własny dok.|A/B|7", "POZ|123|1", "DOK|PZ|AP-M8N|130", "POZ|5901234567890|5")
        Dim Teksty As List(Of String) = Okna(Sub() Call New Form1().Show())
        Assert.Equal({"[Plik]"}, Teksty)
        Assert.Equal("5901234567890,12" & vbCrLf, Nowe("PZ AP-M8N 130.txt"))
        Assert.Equal("5901234567890,5" & vbCrLf, Nowe("PZ AP-M8N 130 - kopia 1.txt"))
        Assert.Equal("5907777777777,3" & vbCrLf, Nowe("Inw. TT 12.txt"))
        Assert.Equal("123,1" & vbCrLf, Nowe("A-B 7.txt"))
        ' A count of 0 can only follow CLEAR-TRA, so the collector's documents were cleared after
        ' they were read.
        Assert.Contains("Transactions:0", Zapytaj("STATUS"))
    End Sub

    <Fact>
    Public Sub P1_BezKasowaniaKolektorPytaONie()
        Ustaw("Kasuj bez pytania", "Nie")
        Kolektor("DOK|PZ|AP-M8N|130", "POZ|5901234567890|12")
        ' Answering No to the question leaves both given lines on the collector, so STATUS still
        ' shows 2.
        Dim Teksty As List(Of String) = Okna(Sub() Call New Form1().Show(), Function(t) DialogResult.No)
        Assert.StartsWith("Dane zostały odczytane z kolektora", Teksty(0))
        Assert.True(File.Exists(Path.Combine(Katalog, "nowe", "PZ AP-M8N 130.txt")))
        Assert.Contains("Transactions:2", Zapytaj("STATUS"))
    End Sub

    <Fact>
    Public Sub P2_KonwersjaDokumentuDlaKCFirmy()
        Ustaw("Transmisyjny", "Nie")
        Directory.CreateDirectory(Path.Combine(Katalog, "nowe"))
        Dim Dokument As String = Path.Combine(Katalog, "nowe", "PZ AP-M8N 130.txt")
        ' The 14-character code and the 6-digit quantity are each refused with a message. For
        ' example, "123,7" becomes 16 spaces, ",123", 10 spaces, ",7", 4 spaces and ", " followed
        ' by 4 more spaces.
        File.WriteAllText(Dokument, "5901234567890,12" & vbCrLf & "01234567890123,1" & vbCrLf & "5907,123456" & vbCrLf & "123,7" & vbCrLf)
        Dim Teksty As List(Of String) = Okna(Sub() Call New Form1().Show(), Plik:=Dokument)
        Assert.Equal(3, Teksty.Count)
        Assert.StartsWith("Wystąpił kod dłuższy niż 13 znaków", Teksty(1))
        Assert.StartsWith("Wystąpiła pozycja z ilością dłuższą niż 5 znaków", Teksty(2))
        Assert.Equal(Space(16) & ",5901234567890,12   ,     " & vbCrLf & Space(16) & ",123          ,7    ,     " & vbCrLf,
                     File.ReadAllText(ObokProgramu("ir_read.txt")))
        Assert.False(File.Exists(Dokument))
        Assert.True(File.Exists(Path.Combine(Katalog, "stare", "PZ AP-M8N 130.txt")))
        ' ir_read.txt cannot be opened: said, and nothing is asked or moved.
        File.Delete(ObokProgramu("ir_read.txt"))
        ' A folder with the file's name makes opening ir_read.txt fail.
        Directory.CreateDirectory(ObokProgramu("ir_read.txt"))
        File.WriteAllText(Dokument, "123,7" & vbCrLf)
        Assert.StartsWith("Błąd podczas otwarcia pliku", Okna(Sub() Call New Form1().Show(), Plik:=Dokument).Single())
        Assert.True(File.Exists(Dokument))
    End Sub

    <Fact>
    Public Sub P3_BrakKatalogu()
        Dim Brak As String = Path.Combine(Katalog, "brak")
        Ustaw("Katalog Plików", Brak)
        Kolektor("DOK|PZ|AP-M8N|130", "POZ|5901234567890|12")
        Dim Teksty As List(Of String) = Okna(Sub() Call New Form1().Show())
        Assert.Equal(1, Teksty.Count)
        Assert.StartsWith("Katalog dla plików z inwentaryzatora nie istnieje", Teksty(0))
        ' The missing folder is not created, and the collector keeps its two lines.
        Assert.False(Directory.Exists(Brak))
        Assert.Contains("Transactions:2", Zapytaj("STATUS"))
    End Sub

End Class
