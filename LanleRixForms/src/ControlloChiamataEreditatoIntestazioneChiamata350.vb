' Shows the header of a ticket (organization description, composite ticket number and a status
' label coloured by state) and offers one button that either cancels or restores the ticket.
' CaricaDati stores the ticket keys and status in inherited fields, resolves the type code and
' then renders. RenderizzaControllo fills the labels through CaricaValori only when the control is
' visible and initialized. The button handler asks for confirmation, collects work info through a
' dialog and runs a stored-procedure process; on success it calls the base state-change routine
' and renders again.
Imports LanleRix.StoredProcedures

Public Class ControlloChiamataEreditatoIntestazioneChiamata350

#Region " *** Dichiarazioni *** "

#End Region

#Region " *** Sottoclassi *** "

#End Region

#Region " *** Proprietà *** "

    ''' <summary>
    ''' The keys must be stored before RenderizzaControllo runs, because CaricaValori reads them
    ''' back from the inherited fields. The type code resolved here becomes the prefix of the
    ''' displayed ticket number.
    ''' </summary>
    Public Sub CaricaDati(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, StatoChiamata As StatusChiamata)
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        SwControlloDaAggiornare_inherited = True
        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDTipoChiamata_inherited = SIDTipoChiamata
        AnnoRiferimento_inherited = AnnoRiferimento
        NumeroChiamata_inherited = NumeroChiamata
        StatusChiamata_inherited = StatoChiamata
        CodiceTipoChiamata_inherited = ModuliComuni_inherited.LeggiCodiceTipoChiamata(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoChiamata)

        RenderizzaControllo()
    End Sub

    ''' <summary>
    ''' The base render runs first. The body is skipped entirely while the control is not visible.
    ''' An uninitialized control only shows the warning label and loads no values.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()
        MyBase.RenderizzaControllo()

        If SwControlloVisibile_inherited Then
            ' Stays True while the labels are filled and is reset once the visible branch ends.
            SwControlloInCaricamento_inherited = True

            If SwControlloInizializzato_inherited = False Then
                LabelControlloNonInizializzato.Visible = True
            Else
                If SwDebug_inherited Then
                    MsgBox("Render! " & Me.Name)
                End If

                CaricaValori()

                ' The button caption follows the same test as the click handler: ANNULLATA offers
                ' restore, and every other status offers cancel.
                Select Case StatusChiamata_inherited
                    Case StatusChiamata.ANNULLATA
                        ButtonAnnullaORipristina.Text = My.Resources.Ripristina_ticket
                    Case Else
                        ButtonAnnullaORipristina.Text = My.Resources.Annulla_ticket


                End Select
            End If

            SwControlloInCaricamento_inherited = False
        End If

    End Sub

#End Region

#Region " *** Gestori eventi *** "

    ''' <summary>
    ''' Applies the localized captions when the control loads and makes the caption labels'
    ''' backgrounds transparent.
    ''' </summary>
    Private Sub ControlloChiamataEreditatoTipoProblema350_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()


        LabelDescrizioneDescrizioneOrganizzazione.BackColor = Color.Transparent
        LabelDescrizioneNumeroChiamata.BackColor = Color.Transparent
    End Sub

    Public Sub GlobalizzaControlli()
        LabelDescrizioneDescrizioneOrganizzazione.Text = My.Resources.Organizzazione
        LabelDescrizioneNumeroChiamata.Text = My.Resources.Numero_ticket
    End Sub

    ''' <summary>
    ''' Stores the new status and refreshes the labels only. The button caption is updated only by
    ''' RenderizzaControllo.
    ''' </summary>
    Public Overrides Sub CaricaDatiStatoChiamataModificato(NuovoStatoChiamata As StatusChiamata)
        MyBase.CaricaDatiStatoChiamataModificato(NuovoStatoChiamata)

        StatusChiamata_inherited = NuovoStatoChiamata

        CaricaValori()
    End Sub

    Sub CaricaValori()
        LabelDescrizioneOrganizzazione.Text = LeggiDescrizioneOrganizzazione(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited)
        LabelStatoChiamata.Text = ModuliComuni_inherited.StatusChiamataDescrizione350(StatusChiamata_inherited, " - ", True)


        ' Open states and INDEFINITO show red, CHIUSA shows blue, and any status not listed, such
        ' as ANNULLATA, shows black.
        Select Case StatusChiamata_inherited
            Case StatusChiamata.APERTA, StatusChiamata.APERTA, StatusChiamata.APERTA_ASSEGNATA, StatusChiamata.INDEFINITO, StatusChiamata.APERTA_SOSPESA, StatusChiamata.APERTA_SOSPESA, StatusChiamata.APERTA_SOSPESA, StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE
                LabelStatoChiamata.ForeColor = Color.Red
            Case StatusChiamata.CHIUSA, StatusChiamata.CHIUSA, StatusChiamata.CHIUSA
                LabelStatoChiamata.ForeColor = Color.Blue
            Case Else
                LabelStatoChiamata.ForeColor = Color.Black
        End Select


        ' Joins the type code, year and number with hyphens; for example, type code "TC", year 1
        ' and number 42 display as "TC-1-42".
        LabelNumeroChiamata.Text = CodiceTipoChiamata_inherited & "-" & AnnoRiferimento_inherited & "-" & NumeroChiamata_inherited
    End Sub


#End Region

#Region " *** Funzioni e procedure *** "

    ''' <summary>
    ''' The branch depends on the stored status. The cancel prompt puts a warning that cancellation
    ''' is definitive before the usual confirmation text.
    ''' </summary>
    Private Sub ButtonAnnullaORipristina_Click(sender As Object, e As EventArgs) Handles ButtonAnnullaORipristina.Click
        If StatusChiamata_inherited = StatusChiamata.ANNULLATA Then
            If MsgBox(My.Resources.Confermi_la_tua_scelta, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                RipristinaTicket()
            End If
        Else
            If MsgBox(My.Resources.L_annullamento_di_un_ticket_è_un_operazione_definitiva & ". " & My.Resources.Confermi_la_tua_scelta, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                AnnullaTicket()
            End If
        End If
    End Sub


    ''' <summary>
    ''' The stored procedure runs only if the work-info dialog returns True, and it receives the
    ''' Workinfo and kmp values that the dialog call leaves behind.
    ''' </summary>
    Private Sub AnnullaTicket()
        Dim f As New FormInserimentoWorkinfo350
        Dim Workinfo As String = ""
        Dim kmp As Boolean = False

        If f.ShowDialogConDati(Workinfo, kmp, False) Then
            ' The wait cursor is set on the parent. DoEvents lets the cursor change take effect
            ' before the call blocks.
            Me.Parent.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            LogiXSP_inherited.EseguiProcessoAScalare_SPChiamataAnnulla_ASYNC(NomeServer_inherited, NomeDatabase_inherited, SIDOrganizzazione_inherited, SIDTipoChiamata_inherited, AnnoRiferimento_inherited, NumeroChiamata_inherited, True, Workinfo, kmp)

            Me.Parent.Cursor = Cursors.Default

            ' On success the control is flagged for update and rendered again, so the button
            ' switches to restore. On failure the process's own error description is shown and the
            ' status is left unchanged.
            If LogiXSP_inherited.ErroreProcedura = False Then
                EseguiEventoClasseBaseCambiaStatoChiamata()
                SwControlloDaAggiornare_inherited = True
                RenderizzaControllo()
                MsgBox(My.Resources.Il_ticket_è_stato_annullato_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Else
                MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same flow as AnnullaTicket, but shows and hides the wait indicator through the
    ''' base-class hourglass routines instead of setting the parent cursor.
    ''' </summary>
    Private Sub RipristinaTicket()
        Dim f As New FormInserimentoWorkinfo350
        Dim Workinfo As String = ""
        Dim kmp As Boolean = False

        If f.ShowDialogConDati(Workinfo, kmp, False) Then
            EseguiEventoClasseBaseMostraClessidra()
            LogiXSP_inherited.EseguiProcessoAScalare_SPChiamataRipristina_ASYNC(NomeServer_inherited, NomeDatabase_inherited, SIDOrganizzazione_inherited, SIDTipoChiamata_inherited, AnnoRiferimento_inherited, NumeroChiamata_inherited, Workinfo, kmp)
            EseguiEventoClasseBaseNascondiClessidra()

            If LogiXSP_inherited.ErroreProcedura = False Then
                EseguiEventoClasseBaseCambiaStatoChiamata()
                SwControlloDaAggiornare_inherited = True
                RenderizzaControllo()
                MsgBox(My.Resources.Il_ticket_è_stato_ripristinato_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Else
                MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If


    End Sub

#End Region

#Region " *** Interfaccia *** "

#End Region

End Class
