' Holds the state of a Windows form: a distinct flag, SQL FROM, JOIN and WHERE fragments kept as a
' main set plus two fallback levels, database connection settings, and a long list of text,
' number, date and Guid fields grouped by hardware, wireless, network, workstation, call, service,
' supplier and contract. All fields start empty, zero, False or at a named constant. The
' constructor only builds the designer controls, and Dispose frees the designer component
' container before the base form cleans up.
Partial Public Class FormRicercaElementi350
    Inherits System.Windows.Forms.Form

    'Richiesto da Progettazione Windows Form

    Private SwSelectWithDistinct_internal As Boolean = False
    ''' <summary>
    ''' Each query level keeps its FROM, JOIN and WHERE text in three separate fields, all starting
    ''' empty.
    ''' </summary>
    Private StringaFromSQL_internal As String = ""
    Private StringaJoinSQL_internal As String = ""
    Private StringaWhereSQL_internal As String = ""
    ''' <summary>
    ''' The first fallback level mirrors the main trio field for field, and the second level repeats
    ''' the same pattern.
    ''' </summary>
    Private StringaFromSQLFallBackPrimoLivello_internal As String = ""
    Private StringaJoinSQLFallBackPrimoLivello_internal As String = ""
    Private StringaWhereSQLFallBackPrimoLivello_internal As String = ""
    Private StringaFromSQLFallBackSecondoLivello_internal As String = ""
    Private StringaJoinSQLFallBackSecondoLivello_internal As String = ""
    Private StringaWhereSQLFallBackSecondoLivello_internal As String = ""
    Private SwFinestraInizializzata_internal As Boolean = False

    '''''''''''''''''''''''''''''''''''''''''
    ' Variabile connessione database
    '''''''''''''''''''''''''''''''''''''''''

    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""
    ''' <summary>
    ''' Starts at 30, and the Short type caps any value at 32767.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short = 30
    Private NomeNetBIOS_internal As String = ""
    Private DominioWorkgroup_internal As String = ""

    ''''''''''''''''''''''''''''''''''''''''''''''''
    'Variabili tabella Hardware
    ''''''''''''''''''''''''''''''''''''''''''''''''

    ' PROPRIETA' TABELLA VIRTUALE HARDWAREVIEW
    Private SerialNumber_internal As String = "", SerialNumber2_internal As String = "", Matricola_internal As String = "", NumeroBolla_internal As String = ""
    ''' <summary>
    ''' Starts at the DATA_DUMMY constant instead of the DateTime default, as UUID below starts at
    ''' GUID_NULLO.
    ''' </summary>
    Private DataBolla_internal As DateTime = DATA_DUMMY
    Private DescrizioneHardware_internal As String = "", Note_internal As String = "", PartNumber_internal As String = ""
    Private UUID_internal As Guid = GUID_NULLO

    'PROPRIETA' WIRELESS
    Private IMEI_internal As String = "", IMEI2_internal As String = "", PUK_internal As String = "", MSISDN_internal As String = ""

    'PROPRIETA' NETWORK
    Private MACAddress_internal As String = "", IPAddress_internal As String = ""

    ' PROPRIETA' STORICO POSTAZIONE ASSOCIATA
    Private DescrizionePostazione_internal As String = "", UtenteDominioAssociato_internal As String = ""
    Private Telefono_internal As String = "", Telefono2_internal As String = "", TelefonoMobile_internal As String = "", TelefonoFax_internal As String = ""
    Private TelefonoAbitazione_internal As String = "", TelefonoAbitazione2_internal As String = "", eMail_internal As String = "", Dipartimento_internal As String = "", NotePostazione_internal As String = ""

    ' PROPRIETA' STORICO CHIAMATA ASSOCIATO
    Private NumeroChiamata_internal As Integer = 0, AnnoRiferimento_internal As Short = 0, TitoloProblema_internal As String = "", NoteProblema_internal As String = ""

    ' PROPRIETA' SERVIZIO ENTERPRISE ASSOCIATO
    Private DescrizioneServizioEnterprise_internal As String = "", NoteServizioEnterprise_internal As String = ""

    ' PROPRIETA' FORNITORE ASSOCIATO
    Private DescrizioneFornitore_internal As String = "", IndirizzoFornitore_internal As String = "", TelefonoFornitore_internal As String = "", eMailFornitore_internal As String = "", SitoWebFornitore_internal As String = "", NoteFornitore_internal As String = ""

    ' PROPRIETA' CONTRATTO ASSOCIATO
    Private DescrizioneContratto_internal As String = "", NoteContratto_internal As String = ""

    ''' <summary>
    ''' The form's controls exist only after InitializeComponent returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components stays Nothing when the designer created no container, and disposing is
            ' False on a finalizer call, so managed components are left alone then.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Running this in Finally means the base form still cleans up even if
            ' components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
