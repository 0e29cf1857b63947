''' <summary>
''' Modal dialog that lets the user pick up to three solution types for an organization and hands
''' the choices back to the caller. The caller calls ShowDialogConDati, which stores the connection
''' settings on first use, loads and renders the selection control, then blocks on ShowDialog. The
''' Seleziona and Annulla buttons set the shared return flag before closing. After the dialog
''' closes, the three selected identifiers are copied into the ByRef arguments whether or not the
''' user confirmed.
''' </summary>
Public Class FormTicketSelezioneTipoSoluzioneElaborazioneMultipla350
#Region " STRUTTURE DATI DI SUPPORTO"

#End Region

#Region " COSTANTI"

#End Region

#Region " VARIABILI PROPRIETA'"
    ''' <summary>
    ''' Stays False unless Seleziona closed the dialog, so closing from the title bar counts as a
    ''' cancel.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False
    ''' <summary>
    ''' Guards InizializzaFinestra so it runs once per form instance; later calls with other server
    ''' values leave the stored fields and the SP object unchanged.
    ''' </summary>
    Private SwFinestraInizializzata_internal As Boolean = False

    ' parametri di configurazione
    Private NomeServer_internal As String
    Private NomeDatabase_internal As String
    Private ConnectionTimeOut_internal As Short

    Private LogiXSP_internal As LanleRix.StoredProcedures.SP

#End Region

#Region " PROPRIETA'"

#End Region

#Region " COSTRUTTORE E DISTRUTTORE"
    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent()

    End Sub
#End Region

#Region " METODI"
    Private Sub InizializzaFinestra(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short)
        If SwFinestraInizializzata_internal = False Then
            SwFinestraInizializzata_internal = True

            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' The SP object receives only the timeout; server and database names are kept in the
            ' fields.
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        End If
    End Sub
    Public Function ShowDialogConDati(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short, SIDOrganizzazione As System.Guid, ByRef SIDTipoSoluzione1Selezionato As System.Guid, ByRef SIDTipoSoluzione2Selezionato As System.Guid, ByRef SIDTipoSoluzione3Selezionato As System.Guid) As Boolean
        InizializzaFinestra(NomeServer, NomeDatabase, ConnectionTimeOut)
        ' Reset on every call so a True left by an earlier confirmation on the same instance is
        ' not returned again.
        ValoreRitorno_internal = False

        ' Uses this call's parameters rather than the stored fields, so the control follows the
        ' current server even after the first initialization.
        ControlloSelezioneTipoSoluzione.CaricaDati(LanleRix.Forms.TipoConfigurazioneControllo.ENABLED, False, False, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO)
        Call Me.ControlloSelezioneTipoSoluzione.Renderizza()

        Me.ShowDialog()

        ' ritorno il tipo di soluzione selezionato
        SIDTipoSoluzione1Selezionato = ControlloSelezioneTipoSoluzione.SIDTipoSoluzione1Selezionato
        SIDTipoSoluzione2Selezionato = ControlloSelezioneTipoSoluzione.SIDTipoSoluzione2Selezionato
        SIDTipoSoluzione3Selezionato = ControlloSelezioneTipoSoluzione.SIDTipoSoluzione3Selezionato

        ' ritorno il valore indicante se l'utente ha confermato la selezione (premuto direttamente il bottone seleziona) o meno
        Return ValoreRitorno_internal
    End Function

    Private Sub FormTicketSelezioneTipoSoluzione_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        LabelTipoSoluzione.BackColor = System.Drawing.Color.Transparent

        ' Tab order is assigned in sequence: selection control 0, Seleziona 1, Annulla 2.
        Dim i As Integer = 0
        ControlloSelezioneTipoSoluzione.TabIndex = i
        i = i + 1
        ButtonSeleziona.TabIndex = i
        i = i + 1
        ButtonAnnulla.TabIndex = i
    End Sub

    Private Sub GlobalizzaControlli()
        Me.Text = My.Resources.Selezione_tipo_di_soluzione
        LabelTipoSoluzione.Text = My.Resources.Tipo_soluzione
        ButtonSeleziona.Text = My.Resources.Seleziona
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonSeleziona_Click(sender As Object, e As System.EventArgs) Handles ButtonSeleziona.Click
        ValoreRitorno_internal = True
        Me.Close()
    End Sub

    Private Sub ButtonAnnulla_Click(sender As Object, e As System.EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno_internal = False
        Me.Close()
    End Sub

#End Region

End Class
