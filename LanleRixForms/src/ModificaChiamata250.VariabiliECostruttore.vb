' Holds the string and flag fields of the ModificaChiamata250 user control, builds its designer
' components when it is constructed and releases them when it is disposed.
Imports System.Xml.Serialization
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliStampa
Imports DormeNix.RemoteMethods

Partial Public Class ModificaChiamata250
    Inherits System.Windows.Forms.UserControl

    'Richiesto da Progettazione Windows Form

#Region "Variabili"
    ''' <summary>
    ''' Starts as True, while the other switch below starts as False.
    ''' </summary>
    Private SwPrimaEsecuzioneStampa_internal As Boolean = True

    Private SwControlloInizializzato_internal As Boolean = False

    Private AllarmeChiamate As Integer = 120

    ''' <summary>
    ''' Every string field starts as an empty string rather than Nothing, so reading, comparing or
    ''' concatenating them never meets a null.
    ''' </summary>
    Private DescrizioneOrganizzazione As String = ""
    ''' <summary>
    ''' Any code holding the control can read and write the Public fields; the Private ones are
    ''' reachable only inside the class.
    ''' </summary>
    Public NomeContatto As String = ""
    Public TelefonoContatto As String = ""
    Public EMailContatto As String = ""
    Public NoteGuasto As String = ""
    Public LoginOperatoreApertura As String = ""
    Public LoginOperatoreAssegnazione As String = ""
    Public LoginOperatoreAssegnato As String = ""
    Public DescrizioneOperatoreAssegnato As String = ""
    Public NoteSospensione As String = ""
    Public LoginOperatoreSospensione As String = ""
    Public NoteRiparazione As String = ""
    Public LoginOperatoreChiusura As String = ""

    Public DescrizioneFlag1 As String = ""
    Public NoteFlag1 As String = ""
    Public DescrizioneFlag2 As String = ""
    Public NoteFlag2 As String = ""
    Public DescrizioneFlag3 As String = ""
    Public NoteFlag3 As String = ""

    Private LoginOperatoreUltimaModifica As String = ""

    Public DescrizioneHardware As String = ""

    Private DescrizioneArea As String = ""
    Private DescrizioneSito As String = ""
    Private DescrizioneBuilding As String = ""
    Private DescrizionePiano As String = ""
    Private DescrizioneRoom As String = ""
    Private DescrizionePostazione As String = ""
    Private DescrizioneContratto As String = ""
    Private TipoContratto As String = ""
    Private DescrizionePriorità As String = ""
    Private DescrizioneCopertura As String = ""
    Private DescrizioneGruppoSupporto As String = ""
    Private DescrizioneGuasto As String = ""
    Private DescrizioneSospensione As String = ""
    Private DescrizioneRiparazione As String = ""
    Private DescrizioneServizioAccessorio As String = ""
    Private StringaStatoChiamata As String = ""
#End Region

    ''' <summary>
    ''' InitializeComponent runs first so that the designer-created child controls and the
    ''' components container exist before any other member touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the components container throws.
        Try
            ' The components are released only on an explicit Dispose, where disposing is True,
            ' and a Nothing container is skipped.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passing disposing on lets the base UserControl release its own resources in the same
            ' mode.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
