''' <summary>
''' A user control that lists the documents attached to a problem type, identified by up to three
''' nested GUID keys, and hands all loading, adding and deleting to ElencoDocumentiTipoProblema.
''' CaricaDati must run first. It initialises the base control, stores the keys, locks the list and
''' buttons in read-only modes, and renders when the base flag asks for it. RenderizzaControllo
''' loads the list only while the rendered flag is still false. The level comes from the action, or
''' from which keys equal GUID_NULLO. The add and delete buttons apply that same key rule.
''' </summary>
Public Class ControlloTipoProblemaDocumenti350


    ''' <summary>
    ''' Set to True at the start of RenderizzaControllo and back to False at its end, so it is True
    ''' only while rendering runs.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = False


    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub


    Public Sub CaricaDati(TipoAzione As TipoAzioneControllo, NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Int16, SIDOrganizzazione As System.Guid, SIDTipoProblema1 As System.Guid, SIDTipoProblema2 As System.Guid, SIDTipoProblema3 As System.Guid)

        'chiamo la routine sulla classe base
        InizializzaControllo(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)


        'setto lo stato
        SwDatiCaricati_inherited = True


        'Definisco le chiavi che riconducono ai record
        SIDTipoProblema1_inherited = SIDTipoProblema1
        SIDTipoProblema2_inherited = SIDTipoProblema2
        SIDTipoProblema3_inherited = SIDTipoProblema3


        ' The switch tests the inherited action field, not the TipoAzione argument.
        Select Case TipoAzioneControllo_inherited

            ' In the view and report modes the list and both buttons are disabled. Every other
            ' action leaves their Enabled state as it was.
            Case TipoAzioneControllo.VISUALIZZA, TipoAzioneControllo.VISUALIZZA_REPORT, TipoAzioneControllo.REPORT

                'Ho i diritti di sola lettura e disabilito anche gli oggetti grafici non altrimenti inibiti
                ElencoDocumentiTipoProblema.Enabled = False
                ButtonAggiungiDocumentoATipoProblema.Enabled = False
                ButtonEliminaDocumentoDaTipoProblema.Enabled = False

        End Select

        'ora provvedo a caricare la griglia della rubrica associandola al contatto
        If SwControlloDaRenderizzare_inherited Then RenderizzaControllo()


    End Sub


    Private  Sub GlobalizzaControlli()

        'etichette
        LabelElencoDocumenti.Text = My.Resources.Lista_dei_documenti_allegati

    End Sub

    Public Overrides Sub RenderizzaControllo()

        ' The base render runs before any of this control's own state is touched.
        Call MyBase.RenderizzaControllo()

        'Planning change
        SwControlloInCaricamento_internal = True

        ' When rendering happens before CaricaDati, only the "not initialised" label is shown and
        ' no documents are loaded.
        If Not SwDatiCaricati_inherited Then

            Me.LabelControlloNonInizializzato.Visible = True

        Else

            Me.LabelControlloNonInizializzato.Visible = False

            ' Once this flag is True, later calls only update the label and skip reloading the
            ' list.
            If SwControlloRenderizzato_inherited = False Then


                'setto lo stato
                SwControlloRenderizzato_inherited = True

                ' Debug-only popup naming the control being rendered.
                If SwDebug Then
                    MsgBox("Render! " & Me.Name)
                End If

                ' The three MODIFICA levels and the read-only modes load documents. Every other action
                ' leaves the list unloaded here.
                Select Case TipoAzioneControllo_inherited

                    ' In the MODIFICA levels the action alone fixes the level, whatever the keys
                    ' hold.
                    Case TipoAzioneControllo.MODIFICA_LIVELLO_1

                        ElencoDocumentiTipoProblema.CaricaDocumentiTipoProblema1(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited)

                    Case TipoAzioneControllo.MODIFICA_LIVELLO_2

                        ElencoDocumentiTipoProblema.CaricaDocumentiTipoProblema2(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited)

                    Case TipoAzioneControllo.MODIFICA_LIVELLO_3

                        ElencoDocumentiTipoProblema.CaricaDocumentiTipoProblema3(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited)

                    Case TipoAzioneControllo.VISUALIZZA, TipoAzioneControllo.VISUALIZZA_REPORT, TipoAzioneControllo.REPORT

                        ' The read-only modes infer the level from the keys. With (A, GUID_NULLO,
                        ' GUID_NULLO) you get level 1, with (A, B, GUID_NULLO) level 2, and with
                        ' (A, B, C) level 3. The second key is tested first, so (A, GUID_NULLO, C)
                        ' still loads level 1.
                        If SIDTipoProblema2_inherited = GUID_NULLO Then
                            ElencoDocumentiTipoProblema.CaricaDocumentiTipoProblema1(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited)
                        ElseIf SIDTipoProblema3_inherited = GUID_NULLO Then
                            ElencoDocumentiTipoProblema.CaricaDocumentiTipoProblema2(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited)
                        Else
                            ElencoDocumentiTipoProblema.CaricaDocumentiTipoProblema3(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited)
                        End If

                End Select

            End If

        End If


        'Planning change
        SwControlloInCaricamento_internal = False

    End Sub

    Private Sub ControlloTipoProblemaSupportoInterno350_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load


        'Ridenominazione automatica dei controlli
        Call GlobalizzaControlli()


        ''Abbellimento grafico del sistema
        LabelElencoDocumenti.BackColor = Color.Transparent


        ' Nothing for an Integer is 0, so the three tab indices come out as 1, 2 and 3 in list,
        ' add, delete order.
        Dim IndiceTabulazione As Integer =  Nothing

        'Definizione dell'ordine per il giro dei tab
        IndiceTabulazione += 1
        ElencoDocumentiTipoProblema.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        ButtonAggiungiDocumentoATipoProblema.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        ButtonEliminaDocumentoDaTipoProblema.TabIndex = IndiceTabulazione

    End Sub


    ''' <summary>
    ''' Adding picks its level from the null keys, in the same order as read-only loading, and
    ''' ignores the action type.
    ''' </summary>
    Private Sub ButtonAggiungiDocumentoATipoProblema_Click(sender As Object, e As System.EventArgs) Handles ButtonAggiungiDocumentoATipoProblema.Click

        If SIDTipoProblema2_inherited = GUID_NULLO Then

            'Aggiuntizione di un nuovo dato
            ElencoDocumentiTipoProblema.AggiungiDocumentoATipoProblema1(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited)


        ElseIf SIDTipoProblema3_inherited = GUID_NULLO Then

            'Aggiuntizione di un nuovo dato
            ElencoDocumentiTipoProblema.AggiungiDocumentoATipoProblema2(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited)

        Else

            'Aggiuntizione di un nuovo dato
            ElencoDocumentiTipoProblema.AggiungiDocumentoATipoProblema3(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited)

        End If

    End Sub

    Private Sub ButtonEliminaDocumentoDaTipoProblema_Click(sender As Object, e As System.EventArgs) Handles ButtonEliminaDocumentoDaTipoProblema.Click

        ' Deletion acts on the document selected in the list. Only the level is chosen here, using
        ' the same null-key order, and no keys are passed on.
        If SIDTipoProblema2_inherited = GUID_NULLO Then

            ElencoDocumentiTipoProblema.EliminaDocumentoSelezionatoDaTipoProblema1()

        ElseIf SIDTipoProblema3_inherited = GUID_NULLO Then

            ElencoDocumentiTipoProblema.EliminaDocumentoSelezionatoDaTipoProblema2()

        Else

            ElencoDocumentiTipoProblema.EliminaDocumentoSelezionatoDaTipoProblema3()

        End If

    End Sub


End Class
