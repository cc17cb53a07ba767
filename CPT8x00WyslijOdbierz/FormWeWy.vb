' Holds the state of a Windows Forms window: a cancel flag for a send in progress, text settings,
' option flags and a set of fixed field widths that add up to a database record length. It also
' declares the grids, columns, date pickers, check boxes and context menus the form shows. The
' constructor builds these controls through InitializeComponent, and Dispose releases them through
' the shared components container.
Imports System.IO.Ports
Imports System.ComponentModel

Partial Public Class FormWeWy
    Inherits System.Windows.Forms.Form

#Region "Pola"

    Private Przerwij As Boolean = False    'Przerwij rozpoczete wysylanie

    Dim KatalogPlikow, BazaDanych As String
    Dim Uzytkow, Haslo As String
    Dim NazwaApl As String = "CPT-8x00 PRO - KC-Firma"
    ''' <summary>
    ''' Starts at DateTime.MinValue, which compares earlier than any real DateTime, so any actual
    ''' date compared against it is later.
    ''' </summary>
    Dim DataBazyDanychKolekt As DateTime = DateTime.MinValue
    Dim KasujBezPytania As Boolean = True
    Dim LSP As Boolean = False
    Dim WysylajTylkoAktywne As Boolean = True

    ''' <summary>
    ''' Each width is a character count for one field of a record, and these values feed the two
    ''' record-length totals below.
    ''' </summary>
    Dim DlugKod As Integer = 13
    Dim DlugNazwa As Integer = 80
    Dim DlugCenaDet As Integer = 8
    Dim DlugCenaZak As Integer = 8
    Dim DlugStan As Integer = 10
    Dim DlugVAT As Integer = 4
    Dim DlugJM As Integer = 10
    Dim DlugCKU As Integer = 8
    Dim DlugCenaPrzel As Integer = 8
    Dim DlugPrzelicznik As Integer = 8
    Dim DlugWysylacUrz As Integer = 1
    Dim DlugDataZmiany As Integer = 19
    Dim DlugProducent As Integer = 25
    Dim DlugJM2 As Integer = 8

    ''' <summary>
    ''' VB runs field initializers in declaration order, so this line must stay below every width it
    ''' adds, or the missing widths are read as 0. With the current values: 17 + 13 + 80 + 8 + 8 +
    ''' 10 + 4 + 10 + 8 + 8 + 8 + 1 + 19 = 194.
    ''' </summary>
    Dim DlugRekorduDB As Integer = 17 + DlugKod + DlugNazwa + DlugCenaDet + DlugCenaZak + DlugStan + DlugVAT + DlugJM + DlugCKU + DlugCenaPrzel + DlugPrzelicznik + DlugWysylacUrz + DlugDataZmiany
    ''' <summary>
    ''' Adds the two widths left out of DlugRekorduDB: 194 + 25 + 8 = 227. It depends on
    ''' DlugRekorduDB already being set, so it has to come after that line.
    ''' </summary>
    Dim DlugRekorduDBMax As Integer = DlugRekorduDB + DlugProducent + DlugJM2

    Dim WyslijUsuniete As Boolean = False
    Dim Zaladowane As Boolean = False
    ''' <summary>
    ''' Holds 0 until some other value is assigned.
    ''' </summary>
    Dim IdOstatniejPromocji As Integer = 0

    ''' <summary>
    ''' Both start as empty strings rather than Nothing, so string comparisons and Length checks on
    ''' them work before they are assigned.
    ''' </summary>
    Dim IdProducenta As String = ""
    Dim PozProducenta As String = ""
    ''' <summary>
    ''' Neither has an initializer, so both start as False.
    ''' </summary>
    Dim ProducentWbazie, JM2Wbazie As Boolean
#End Region

    ''' <summary>
    ''' InitializeComponent runs first, so every control and column declared below exists before any
    ''' other code in the form touches it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Dispose overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call, not during
        ' finalization, and only if the container was created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Form disposal runs last, after the components container has been released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers attach to these fields with Handles clauses, and they stay
    ''' attached when a new instance is assigned to the field.
    ''' </summary>
    Friend WithEvents GridTowaryId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GridTowaryDrukuj As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents GridTowaryNazwa As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GridTowaryCenaPromocyjna As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GridTowaryKodKresk As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents KodKrotki As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents JM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Przelicznik As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CenaJedn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GridTowaryCenaPoPromocji As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StawkaVat As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Producent As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents JM2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SplitContainerGlowny As System.Windows.Forms.SplitContainer
    Friend WithEvents LblProszeCzekac As System.Windows.Forms.Label
    Friend WithEvents SplitContainerPromocje As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DateTimePromocjeDo As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePromocjeOd As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CheckTylkoAktywneProm As System.Windows.Forms.CheckBox
    Friend WithEvents Id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Nazwa As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataOd As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataDo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GodzinaOd As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GodzinaDo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Stan As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Wariant As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Aktywna As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ContextMenuStripTabelaPromocje As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents KolumnyPromocjeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripTabelaTowary As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents KolumnyTowaryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label5 As System.Windows.Forms.Label
    ''' <summary>
    ''' Both grids are declared WithEvents, so their events can be handled directly, and each can
    ''' have a context menu strip like the two declared above.
    ''' </summary>
    Friend WithEvents DataGridViewPromocje As System.Windows.Forms.DataGridView
    Friend WithEvents CheckOdznacz As System.Windows.Forms.CheckBox
    Friend WithEvents CheckPotwierdzKazdaEtyk As System.Windows.Forms.CheckBox
    Friend WithEvents DataGridViewTowary As System.Windows.Forms.DataGridView

End Class
