' Every variable must be declared, so a misspelled name among the many similar fields below fails
' at compile time instead of silently creating a new variable.
Option Explicit On

Imports System.Data.SqlClient
Imports LanleRix.Struttura
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports System.ComponentModel
Imports LanleRix.IconeHardware

Partial Public Class FormRicercaElementi351
    Inherits System.Windows.Forms.Form

#Region "Costruttore ed inizializzazioni"

    ''' <summary>
    ''' InitializeComponent must run first, because the designer-created controls and the components
    ''' container do not exist until it returns.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's cleanup run even if disposing the components
        ' container throws.
        Try
            ' The container is released only on an explicit Dispose call (disposing True); it is
            ' also skipped when components is Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form

#End Region

#Region "Variabili private di Form"

    ''' <summary>
    ''' All query fragments start empty and this flag starts False, so nothing carries over until
    ''' code in the class fills them.
    ''' </summary>
    Private SwSelectWithDistinct_internal As Boolean = False
    Private StringaFromSQL_internal As String = ""
    Private StringaJoinSQL_internal As String = ""
    Private StringaWhereSQL_internal As String = ""

    ''' <summary>
    ''' Each of the three groups holds its own FROM, JOIN and WHERE text, so filling one group
    ''' leaves the other two unchanged.
    ''' </summary>
    Private StringaFromSQLFallBackPrimoLivello_internal As String = ""
    Private StringaJoinSQLFallBackPrimoLivello_internal As String = ""
    Private StringaWhereSQLFallBackPrimoLivello_internal As String = ""

    Private StringaFromSQLFallBackSecondoLivello_internal As String = ""
    Private StringaJoinSQLFallBackSecondoLivello_internal As String = ""
    Private StringaWhereSQLFallBackSecondoLivello_internal As String = ""

    ''' <summary>
    ''' Starts False on every new instance of the form.
    ''' </summary>
    Private SwFinestraInizializzata_internal As Boolean = False

    Private NomeServer_internal As String = "", NomeDataBase_internal As String = ""
    ''' <summary>
    ''' Held as a Short with a default of 30.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short = 30
    Private NomeNetBIOS_internal As String = "", DominioWorkgroup_internal As String = ""

    Private SerialNumber_internal As String = "", SerialNumber2_internal As String = ""
    Private Matricola_internal As String = "", NumeroBolla_internal As String = ""
    ''' <summary>
    ''' Starts at the DATA_DUMMY constant rather than the default Date value.
    ''' </summary>
    Private DataBolla_internal As Date = DATA_DUMMY
    Private DescrizioneHardware_internal As String = ""
    Private Note_internal As String = ""

    ''' <summary>
    ''' UUID starts at GUID_NULLO rather than an uninitialized Guid.
    ''' </summary>
    Private PartNumber_internal As String = "", UUID_internal As Guid = GUID_NULLO

    Private IMEI_internal As String = "", IMEI2_internal As String = "", PUK_internal As String = "", MSISDN_internal As String = ""
    Private MACAddress_internal As String = "", IPAddress_internal As String = ""

    Private DescrizionePostazione_internal As String = "", UtenteDominioAssociato_internal As String = ""
    Private Telefono_internal As String = "", Telefono2_internal As String = "", TelefonoMobile_internal As String = ""
    Private TelefonoFax_internal As String = "", TelefonoAbitazione_internal As String = "", TelefonoAbitazione2_internal As String = ""
    Private eMail_internal As String = "", Dipartimento_internal As String = "", NotePostazione_internal As String = ""

    ''' <summary>
    ''' Both numeric fields start at 0; AnnoRiferimento is an Int16, so it cannot hold values above
    ''' 32767.
    ''' </summary>
    Private NumeroChiamata_internal As Integer = 0, AnnoRiferimento_internal As Int16 = 0
    Private TitoloProblema_internal As String = "", NoteProblema_internal As String = ""

    Private DescrizioneServizioEnterprise_internal As String = "", NoteServizioEnterprise_internal As String = ""

    Private DescrizioneFornitore_internal As String = "", IndirizzoFornitore_internal As String = "", TelefonoFornitore_internal As String = ""
    Private eMailFornitore_internal As String = "", SitoWebFornitore_internal As String = "", NoteFornitore_internal As String = ""

    Private DescrizioneContratto_internal As String = "", NoteContratto_internal As String = ""

#End Region

End Class
