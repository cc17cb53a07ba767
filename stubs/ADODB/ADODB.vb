' Stand-in for the ADODB COM library (Connection, Recordset, Fields) with the ODBC Access driver
' behind it. Neither can be had here, so this opens the file named by Dbq= in the connection string
' as a SQLite database (Mono.Data.Sqlite) and runs the programs' Access SQL on it, translating only
' what SQLite reads otherwise. Only the members that the programs call are here.
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace ADODB

    Public Class Connection
        Public ConnectionTimeout As Integer
        Public CommandTimeout As Integer
        Friend Polaczenie As SqliteConnection

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(FunkcjaStr))
        End Sub

        ' Only Dbq= is read; a missing file throws as the driver does, no empty database is made.
        Public Sub Open(ByVal ConnectionString As String)
            Dim Plik As String = Regex.Match(ConnectionString, "Dbq=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value
            If Not File.Exists(Plik) Then Throw New FileNotFoundException("Nie można odnaleźć pliku bazy danych '" & Plik & "'.", Plik)
            Polaczenie = New SqliteConnection("Data Source=" & Plik)
            Polaczenie.Open()
        End Sub

        Public Sub Close()
            Polaczenie.Close()
        End Sub
    End Class

    Public Class Recordset
        Friend Nazwy As New List(Of String)
        Friend Wiersze As New List(Of Object())
        Friend Pozycja As Integer

        Public Sub Open(ByVal Source As String, ByVal ActiveConnection As Connection)
            Nazwy.Clear()
            Wiersze.Clear()
            Pozycja = 0
            Using Polecenie As New SqliteCommand(NaSQLite(Source), ActiveConnection.Polaczenie)
                Polecenie.CommandTimeout = ActiveConnection.CommandTimeout
                Using Czytnik As SqliteDataReader = Polecenie.ExecuteReader()
                    For i As Integer = 0 To Czytnik.FieldCount - 1
                        Nazwy.Add(Czytnik.GetName(i))
                    Next
                    Do While Czytnik.Read()
                        Dim Wartosci(Czytnik.FieldCount - 1) As Object
                        Czytnik.GetValues(Wartosci)
                        Wiersze.Add(Wartosci)
                    Loop
                End Using
            End Using
        End Sub

        Public ReadOnly Property EOF As Boolean
            Get
                Return Pozycja >= Wiersze.Count
            End Get
        End Property

        Public Sub MoveNext()
            Pozycja += 1
        End Sub

        Public Sub Close()
            Wiersze.Clear()
        End Sub

        Public ReadOnly Property Fields As Fields
            Get
                Return New Fields(Me)
            End Get
        End Property

        ' Access SQL into SQLite's: only outside 'literals' and `names`.
        Friend Shared Function NaSQLite(ByVal SQL As String) As String
            Dim Czesci() As String = Regex.Split(SQL, "('(?:[^']|'')*'|`[^`]*`)")
            For i As Integer = 0 To Czesci.Length - 1 Step 2
                Dim Czesc As String = Czesci(i)
                Czesc = Regex.Replace(Czesc, "#(\d\d/\d\d/\d\d)#", Function(m) DateTime.ParseExact(m.Groups(1).Value, "MM/dd/yy", CultureInfo.InvariantCulture).ToString("\'yyyy-MM-dd HH:mm:ss\'"))
                Czesc = Czesc.Replace("&", "||")
                Czesc = Regex.Replace(Czesc, "\bTrue\b", "-1", RegexOptions.IgnoreCase)
                Czesc = Regex.Replace(Czesc, "\bFalse\b", "0", RegexOptions.IgnoreCase)
                Czesc = Regex.Replace(Czesc, "\bMID\(", "SUBSTR(", RegexOptions.IgnoreCase)
                Czesc = Regex.Replace(Czesc, "\bLEN\(", "LENGTH(", RegexOptions.IgnoreCase)
                ' A + beside a string literal joins text, as Access reads it.
                If i > 0 AndAlso Czesci(i - 1).StartsWith("'") Then Czesc = Regex.Replace(Czesc, "^\s*\+", " ||")
                If i + 1 < Czesci.Length AndAlso Czesci(i + 1).StartsWith("'") Then Czesc = Regex.Replace(Czesc, "\+\s*$", "|| ")
                Czesci(i) = Czesc
            Next
            Return String.Join("", Czesci)
        End Function
    End Class

    Public Class Fields
        Private ReadOnly Zrodlo As Recordset

        Friend Sub New(ByVal Zrodlo As Recordset)
            Me.Zrodlo = Zrodlo
        End Sub

        ' A column name (any case) or its index.
        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Dim Nr As Integer
                If TypeOf Index Is String Then
                    Nr = Zrodlo.Nazwy.FindIndex(Function(n) String.Equals(n, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If Nr < 0 Then Throw New IndexOutOfRangeException("Brak pola " & CStr(Index))
                Else
                    Nr = CInt(Index)
                End If
                Return New Field(Zrodlo.Wiersze(Zrodlo.Pozycja)(Nr))
            End Get
        End Property
    End Class

    Public Class Field
        Public ReadOnly Value As Object

        Friend Sub New(ByVal Value As Object)
            Me.Value = Value
        End Sub
    End Class

    ' Access's STR: a number as text, a leading space when it is not negative.
    <SqliteFunction(Name:="STR", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class FunkcjaStr
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return Microsoft.VisualBasic.Str(args(0))
        End Function
    End Class

End Namespace
