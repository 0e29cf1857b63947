Public Class FormProprietàTipoCoperturaPeriodo250

    'Dichiarazione delle variabili globali interne
    Private ValoriModificati As Boolean
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Int16
    Private SIDOrganizzazione_internal As Guid
    Private SIDContratto_internal As Guid
    Private SIDCopertura_internal As Guid
    Private GiornoDellaSettimana_internal As Byte

    'La seguente funzione pubblica viene utilizzata per visualizzare
    'la finestra che permette la gestione di un periodo di copertura.
    'Essa riceve in ingresso vari parametri che indicano la stringa
    'di connessione al DBMS, gli SID di Organizzazione, Contratto e
    'Copertura e il giorno della settimana; in uscita restituisce True
    'qualora il periodo venga salvato, False altrimenti
    Public Function ShowDialogConDati(ByVal NomeServer As String, _
       ByVal NomeDataBase As String, _
       ByVal ConnectionTimeOut As Int16, _
       ByVal SIDOrganizzazione As Guid, _
       ByVal SIDContratto As Guid, _
       ByVal SIDCopertura As Guid, _
       ByVal GiornoDellaSettimana As Byte) As Boolean

        'Inizializzazione delle variabili
        ValoriModificati = False
        'Salvataggio delle variabili ricevute in ingresso
        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDContratto_internal = SIDContratto
        SIDCopertura_internal = SIDCopertura
        GiornoDellaSettimana_internal = GiornoDellaSettimana

        'Visualizza la finestra impostata come modale
        Me.ShowDialog()

        ' False whenever the user cancels or closes before a successful save.
        Return ValoriModificati

    End Function

    Private Sub FormProprietàTipoCoperturaPeriodo_Load(ByVal sender As System.Object, _
       ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Ore As Integer
        Dim Minuti As Integer
        Dim Tempo As String

        GlobalizzaControlli()

        LabelOraInizio.BackColor = Color.Transparent
        LabelOraFine.BackColor = Color.Transparent


        For Ore = 0 To 23
            ' Str puts a leading space before non-negative numbers. Trim drops it and Right keeps
            ' two digits, so 7 becomes "07".
            Tempo = "00" & Trim$(Str(Ore))
            Tempo = Microsoft.VisualBasic.Right(Tempo, 2)
            ComboBoxOraInizio.Items.Add(Tempo)
            ComboBoxOraFine.Items.Add(Tempo)
        Next

        For Minuti = 0 To 59
            Tempo = "00" & Trim$(Str(Minuti))
            Tempo = Microsoft.VisualBasic.Right(Tempo, 2)
            ComboBoxMinutiInizio.Items.Add(Tempo)
            ComboBoxMinutiFine.Items.Add(Tempo)
        Next

        ' This fires the start hour handler while the start minutes are still -1, so the end
        ' minutes stay unset until the lines below.
        ComboBoxOraInizio.SelectedIndex = 0
        ComboBoxOraFine.SelectedIndex = 0
        ComboBoxMinutiInizio.SelectedIndex = 0
        ComboBoxMinutiFine.SelectedIndex = 0

    End Sub

    'Seguendo questa procedura è possibile cambiare il linguaggio
    'ad ogni oggetto (controllo, finestra o form) senza necessità
    'di uscire e rientrare nel programma, ma può rallentarlo,
    'specie nella visualizzazione
    Sub GlobalizzaControlli()

        'Cambiamento del linguaggio sulla finestra stessa
        Me.Text = My.Resources.Periodo_di_copertura

        'Cambiamento del linguaggio
        LabelOraInizio.Text = My.Resources.Inizio & " (hh.mm)"
        LabelOraFine.Text = My.Resources.Fine & " (hh.mm)"
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    ''' <summary>
    ''' The OK button has no DialogResult, so the dialog closes only when the procedure reports no
    ''' error.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim SP As LanleRix.StoredProcedures.SP
        Dim OraMinutoInizio As SqlTypes.SqlDateTime
        Dim OraMinutoFine As SqlTypes.SqlDateTime

        'Creazione della classe per la gestione delle Stored Procedure
        SP = New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' Starting from the minimum SQL datetime at midnight leaves only the chosen hour and
        ' minutes meaningful, so 08 and 30 give that day at 08:30.
        OraMinutoInizio = SqlTypes.SqlDateTime.MinValue
        OraMinutoInizio = DateAdd(DateInterval.Hour, Val(ComboBoxOraInizio.Text), OraMinutoInizio.Value)
        OraMinutoInizio = DateAdd(DateInterval.Minute, Val(ComboBoxMinutiInizio.Text), OraMinutoInizio.Value)

        OraMinutoFine = SqlTypes.SqlDateTime.MinValue
        OraMinutoFine = DateAdd(DateInterval.Hour, Val(ComboBoxOraFine.Text), OraMinutoFine.Value)
        OraMinutoFine = DateAdd(DateInterval.Minute, Val(ComboBoxMinutiFine.Text), OraMinutoFine.Value)

        SP.SPPeriodoDiCoperturaCreaOModifica(NomeServer_internal, NomeDataBase_internal, _
                   False, SIDOrganizzazione_internal, _
                   FunzioniRentador.GUID_NULLO, SIDContratto_internal, _
                   SIDCopertura_internal, GiornoDellaSettimana_internal, _
                   OraMinutoInizio, OraMinutoFine)
        If SP.ErroreProcedura = False Then
            'Segnala che qualche proprietà è stata modificata
            ValoriModificati = True

            ' Close on a modal form leaves DialogResult as Cancel, so callers must use the
            ' returned flag.
            Me.Close()
        Else
            ' On failure the dialog stays open with the same values, so the user can retry or
            ' cancel.
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

    Private Sub ComboBoxOraInizio_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxOraInizio.SelectedIndexChanged

        ' Any change to the start copies both start fields into the end, so the end always resets
        ' to equal the start and must be chosen after it.
        ComboBoxOraFine.SelectedIndex = ComboBoxOraInizio.SelectedIndex
        ComboBoxMinutiFine.SelectedIndex = ComboBoxMinutiInizio.SelectedIndex

    End Sub

    Private Sub ComboBoxMinutiInizio_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxMinutiInizio.SelectedIndexChanged

        ComboBoxOraFine.SelectedIndex = ComboBoxOraInizio.SelectedIndex
        ComboBoxMinutiFine.SelectedIndex = ComboBoxMinutiInizio.SelectedIndex

    End Sub
End Class
