' Backs a multi-panel wizard UserControl for opening calls, keeping all its state in the class's
' `_internal` fields. `CaricaDati` runs first. It initializes the control once, loads the
' authorization grid's cache, and asks the user for a call type in a dialog. It then reads that
' type's code and description from `TipiChiamata`, and only on success stores the contact
' workstation, object list, object type and progress bar. `AvviaWizard` then shows the first panel
' and sets the navigation buttons through events. The `Load` handler stacks the ten panels and
' assigns a sequential tab order. Workstation details come from `Postazioni`, or are blanked when
' the workstation id is `GUID_NULLO`.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.Registry
Imports LanleRix.Registry.ChiaviRegistro
Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.Forms.ModuloFunzioni


Partial Public Class WizardApriChiamata351
    Inherits UserControl

    ''' <summary>
    ''' Runs only on its first call, guarded by `SwControlloInizializzato_internal`; later calls
    ''' keep the first server, database and timeout and ignore their arguments.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True

            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' The `SP` instance is what both query methods below use to build their connection
            ' string, so it must exist before either runs.
            LogiXSP_internal = New SP(ConnectionTimeOut)
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
            ChiaviRegistro_internal = New ChiaviRegistro
            ' The short-date format comes from the registry wrapper and is passed to the deadline
            ' date picker as a custom format string.
            FormatoDataBreve_internal = ChiaviRegistro_internal.FormatoDataBreve

            ControlloCalendarioDataScadenzaAttività.SetValue(DateTimePickerFormat.Custom, FormatoDataBreve_internal, "", DATA_DUMMY)
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when the user picks a call type (not `GUID_NULLO`) and
    ''' `CaricaDatiTipoChiamata` raises no exception. A query that finds no row still counts as
    ''' success, and the code and description fields then keep whatever they held before. The
    ''' progress bar reference is kept in a field for later use.
    ''' </summary>
    Public Function CaricaDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short,
                                ByVal VersioneDatabase As Version,
                                ByVal SIDOrganizzazione As Guid, ByVal SIDPostazioneContatto As Guid,
                                ByVal ListaSIDOggetti As List(Of Guid),
                                ByVal TipoOggetti As StoredProcedures.TipoOggettoChiamata,
                                ByRef ProgressBarAperturaChiamate As ProgressBar) As Boolean
        Dim VerificaOK As Boolean = False

        Dim FormSceltaTipoChiamata As New FormSceltaTipoChiamata

        ' Must come before `CaricaDatiTipoChiamata`, which reads `NomeServer_internal`,
        ' `NomeDatabase_internal` and `LogiXSP_internal` set here.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        GrigliaAutorizzazioniChiamata.CaricaDatiCacheOggetti(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione)

        ' The organization id is stored before the call-type query because that query takes it
        ' from `SIDOrganizzazione_internal`, not from the parameter.
        VersioneDatabase_internal = VersioneDatabase
        SIDOrganizzazione_internal = SIDOrganizzazione

        ' The dialog returns the chosen call-type id; `GUID_NULLO` is treated as no choice, and
        ' loading ends with False without touching the database.
        SIDTipoChiamata_internal = FormSceltaTipoChiamata.ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione)

        If SIDTipoChiamata_internal <> GUID_NULLO Then
            If CaricaDatiTipoChiamata() = True Then
                ' Once a call type is loaded, the workstation selector can no longer be edited by
                ' the user.
                ControlloSelezionePostazione.ControlloReadonly = True

                VerificaOK = True

                ' These fields are assigned only on the success path; after a False result they
                ' still hold values from any earlier call.
                SIDPostazioneContatto_internal = SIDPostazioneContatto
                ListaSIDOggetti_internal = ListaSIDOggetti
                TipoOggetti_internal = TipoOggetti
                ProgressBarAperturaChiamate_internal = ProgressBarAperturaChiamate

                ' The attachment grid is started with an empty server and database, zero timeout
                ' and `CACHE_OGGETTI` mode.
                GrigliaDocumentiAllegati.InizializzaControllo("", "", 0, TipoFinestraDocumenti.CACHE_OGGETTI)
            End If
        End If

        Return VerificaOK
    End Function
    ''' <summary>
    ''' Opens its own connection and runs a parameterized lookup of the selected call type. A
    ''' failure to open or execute sets `SwErroreProcedura_internal` and stores the exception text
    ''' in `StringaDescrizioneErrore_internal` instead of showing a message, and the function then
    ''' returns False.
    ''' </summary>
    Private Function CaricaDatiTipoChiamata() As Boolean
        Dim SqlConn As SqlConnection
        Dim SqlCmd As SqlCommand
        Dim SQLRd As SqlDataReader = Nothing
        Dim Sql As String = ""

        Dim SwErrore As Boolean = False

        SqlConn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            SqlConn.Open()
        Catch ex As Exception
            SwErrore = True
            Dim MessaggioErrore As String = ex.Message
            SwErroreProcedura_internal = True
            StringaDescrizioneErrore_internal = MessaggioErrore
        End Try

        ' When `Open` failed the connection was never opened, so the whole query block, including
        ' its `Close`, is skipped.
        If SwErrore = False Then
            Sql = "Select CodiceTipoChiamata, DescrizioneTipoChiamata"
            Sql = Sql & " from TipiChiamata"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & "   and SIDTipoChiamata = @SIDTipoChiamata"

            SwErrore = False

            SqlCmd = New SqlCommand(Sql, SqlConn)
            SqlCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            SqlCmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_internal)

            Try
                SQLRd = SqlCmd.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                Dim MessaggioErrore As String = ex.Message
                SwErroreProcedura_internal = True
                StringaDescrizioneErrore_internal = MessaggioErrore
            End Try

            If SwErrore = False Then
                With SQLRd
                    If .HasRows = True Then
                        ' Only the first matching row is read. For example, code "HW " and
                        ' description "Hardware" are trimmed and joined into "HW - Hardware".
                        .Read()

                        CodiceTipoChiamata_internal = .GetString(0).Trim
                        DescrizioneTipoChiamata_internal = .GetString(1).Trim
                        DescrizioneEstesaTipoChiamata_internal = CodiceTipoChiamata_internal & " - " & DescrizioneTipoChiamata_internal
                    End If

                    .Close()
                End With
            End If

            ' Reached whether or not `ExecuteReader` succeeded, so the connection is closed on
            ' both paths once it was open.
            SqlConn.Close()
        End If

        Return Not SwErrore
    End Function
    ''' <summary>
    ''' Fills the workstation fields for the contact. With `GUID_NULLO` it sets defaults: flags
    ''' False, workstation type `GUID_POSTAZIONE_PREDEFINITA`, empty strings, `DATA_DUMMY` deadline
    ''' and no image. Otherwise it reads one row from `Postazioni`. Errors are shown to the user in
    ''' a message box rather than stored in the error fields.
    ''' </summary>
    Private Sub CaricaDatiControlloPostazioneContatto()
        Dim k As Integer
        Dim SqlConn As SqlConnection
        Dim SqlCmd As SqlCommand
        Dim SQLRd As SqlDataReader = Nothing

        ' Starts False; only the two `Catch` blocks below set it.
        Dim SwErrore As Boolean
        Dim MessaggioErrore As String = ""

        Dim Sql As String = ""

        If SIDPostazioneContatto_internal = GUID_NULLO Then
            SwAttivaAggiornamentoAutomatico_internal = False
            SwPublic_internal = False

            SIDTipoPostazione_internal = GUID_POSTAZIONE_PREDEFINITA

            MatricolaAziendale_internal = ""
            Prefisso_internal = ""
            DescrizionePostazione_internal = ""
            Ruolo_internal = ""
            Telefono_internal = ""
            Telefono2_internal = ""
            TelefonoMobile_internal = ""
            TelefonoFax_internal = ""
            TelefonoAbitazione_internal = ""
            TelefonoAbitazione2_internal = ""
            EMail_internal = ""
            SIP_internal = ""
            Dipartimento_internal = ""

            SwPostazionePredefinita_internal = False

            LoginUtenteDominioAssociato_internal = ""

            DataScadenzaElemento_internal = DATA_DUMMY

            ArrayImmagineUtente_internal = Nothing
        Else
            SqlConn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

            Try
                SqlConn.Open()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            ' The query is built and run even if `Open` failed. `ExecuteReader` on a closed
            ' connection then throws as well, so the failure still reaches the message-box branch,
            ' showing the later exception's text.
            Sql = "Select AttivaAggiornamentoAutomatico, SwPublic, SIDTipoPostazione, MatricolaAziendale, Prefisso, DescrizionePostazione, Ruolo,"
            Sql = Sql & "   Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, SIP,"
            ' `suser_sname` turns the stored domain-user SID into a login name on the server; when
            ' it yields NULL, the `GetString` call further down throws and the login is set to an
            ' empty string.
            Sql = Sql & "   Dipartimento, SwPostazionePredefinita, suser_sname(SIDUtenteDominioAssociato), DataScadenzaElemento, ImmagineUtente"
            Sql = Sql & " from Postazioni"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & "   and SIDPostazione = @SIDPostazione"

            SqlCmd = New SqlCommand(Sql, SqlConn)
            SqlCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            SqlCmd.Parameters.AddWithValue("@SIDPostazione", SIDPostazioneContatto_internal)

            Try
                SQLRd = SqlCmd.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If SwErrore = False Then
                With SQLRd
                    If .HasRows = True Then
                        .Read()

                        ' `k` walks the twenty columns in `SELECT` order: 0–1 flags, 2 type id,
                        ' 3–15 strings, 16 default flag, 17 login, 18 deadline, 19 image. Adding
                        ' or moving a column means changing both lists in step.
                        k = 0
                        SwAttivaAggiornamentoAutomatico_internal = .GetBoolean(k)
                        k = k + 1
                        SwPublic_internal = .GetBoolean(k)
                        k = k + 1
                        SIDTipoPostazione_internal = .GetGuid(k)
                        k = k + 1
                        ' The string reads assume non-NULL values; among all columns, only the
                        ' login and image reads are wrapped to tolerate a failure.
                        MatricolaAziendale_internal = .GetString(k).Trim
                        k = k + 1
                        Prefisso_internal = .GetString(k).Trim
                        k = k + 1
                        DescrizionePostazione_internal = .GetString(k).Trim
                        k = k + 1
                        Ruolo_internal = .GetString(k).Trim
                        k = k + 1
                        Telefono_internal = .GetString(k).Trim
                        k = k + 1
                        Telefono2_internal = .GetString(k).Trim
                        k = k + 1
                        TelefonoMobile_internal = .GetString(k).Trim
                        k = k + 1
                        TelefonoFax_internal = .GetString(k).Trim
                        k = k + 1
                        TelefonoAbitazione_internal = .GetString(k).Trim
                        k = k + 1
                        TelefonoAbitazione2_internal = .GetString(k).Trim
                        k = k + 1
                        EMail_internal = .GetString(k).Trim
                        k = k + 1
                        SIP_internal = .GetString(k).Trim
                        k = k + 1
                        Dipartimento_internal = .GetString(k).Trim

                        k = k + 1
                        SwPostazionePredefinita_internal = .GetBoolean(k)
                        k = k + 1
                        Try
                            LoginUtenteDominioAssociato_internal = .GetString(k).Trim
                        Catch ex As Exception
                            LoginUtenteDominioAssociato_internal = ""
                        End Try
                        k = k + 1
                        DataScadenzaElemento_internal = .GetDateTime(k)
                        k = k + 1
                        ' If the image read throws (NULL image), ArrayImmagineUtente_internal
                        ' is cleared.
                        Try
                            ArrayImmagineUtente_internal = .GetValue(k)
                        Catch ex As Exception
                            ArrayImmagineUtente_internal = Nothing
                        End Try
                    Else
                        ' No matching workstation: the user is warned and every workstation field
                        ' keeps its previous value.
                        MsgBox(My.Resources.Resources.La_postazione_selezionata_non_esiste, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End If

                    .Close()
                End With

                SqlConn.Close()
            Else
                ' The connection is closed before the blocking message box, whether or not `Open`
                ' had succeeded.
                SqlConn.Close()
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Puts the wizard on its first step: back and execute are disabled, the contact panel is
    ''' filled, and forward is enabled only if the check for moving to the full object grid panel
    ''' passes.
    ''' </summary>
    Public Sub AvviaWizard()
        RaiseEvent DisattivaBottoneIndietro()
        RaiseEvent DisattivaBottoneEsegui()

        Panel01_CaricaContenuto_InformazioniContatto()

        If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() = True Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If
    End Sub
    ''' <summary>
    ''' Lays out the wizard while `SwControlloInCaricamento_internal` is True, clearing it at the
    ''' end.
    ''' </summary>
    Private Sub TemplateWizard_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        SwControlloInCaricamento_internal = True
        ' Sets the picker to the standard short format; `InizializzaControllo` later applies the
        ' registry's custom format through `SetValue`.
        ControlloCalendarioDataScadenzaAttività.Format = DateTimePickerFormat.Short

        ' Each panel is anchored at the origin and docked to fill, so all ten panels share the
        ' same area of the control.
        Panel01_InformazioniContatto.Left = 0
        Panel01_InformazioniContatto.Top = 0
        Panel01_InformazioniContatto.Dock = DockStyle.Fill

        Panel02_ListaOggetti.Left = 0
        Panel02_ListaOggetti.Top = 0
        Panel02_ListaOggetti.Dock = DockStyle.Fill

        Panel03_SelezioneTipoProblema.Left = 0
        Panel03_SelezioneTipoProblema.Top = 0
        Panel03_SelezioneTipoProblema.Dock = DockStyle.Fill

        Panel04_NoteProblema.Left = 0
        Panel04_NoteProblema.Top = 0
        Panel04_NoteProblema.Dock = DockStyle.Fill

        Panel05_GrigliaOggettiCompatibiliConTipoProblema.Left = 0
        Panel05_GrigliaOggettiCompatibiliConTipoProblema.Top = 0
        Panel05_GrigliaOggettiCompatibiliConTipoProblema.Dock = DockStyle.Fill

        Panel06_SupportoEsterno.Left = 0
        Panel06_SupportoEsterno.Top = 0
        Panel06_SupportoEsterno.Dock = DockStyle.Fill

        Panel07_SelezioneGruppoSupporto.Left = 0
        Panel07_SelezioneGruppoSupporto.Top = 0
        Panel07_SelezioneGruppoSupporto.Dock = DockStyle.Fill

        Panel08_Flag.Left = 0
        Panel08_Flag.Top = 0
        Panel08_Flag.Dock = DockStyle.Fill

        Panel09_InserimentoAllegati.Left = 0
        Panel09_InserimentoAllegati.Top = 0
        Panel09_InserimentoAllegati.Dock = DockStyle.Fill

        Panel10_InserimentoAutorizzazioni.Left = 0
        Panel10_InserimentoAutorizzazioni.Top = 0
        Panel10_InserimentoAutorizzazioni.Dock = DockStyle.Fill

        LabelDescrizioneNomeContattoAlternativo.BackColor = Color.Transparent
        LabelDescrizioneTelefonoContattoAlternativo.BackColor = Color.Transparent
        LabelDescrizioneEMailContattoAlternativo.BackColor = Color.Transparent
        LabelDescrizioneIndirizzoContattoAlternativo.BackColor = Color.Transparent
        LabelDescrizioneNoteContattoAlternativo.BackColor = Color.Transparent

        ' Contact, problem and external-call text boxes start empty each time the control loads.
        TextBoxNomeContattoAlternativo.Text = ""
        TextBoxTelefonoContattoAlternativo.Text = ""
        TextBoxEMailContattoAlternativo.Text = ""
        TextBoxIndirizzoContattoAlternativo.Text = ""
        TextBoxNoteContattoAlternativo.Text = ""

        TextBoxTitoloProblema.Text = ""
        TextBoxNoteProblema.Text = ""

        TextBoxCodiceChiamataEsterna.Text = ""

        'TabIndex ordinato
        Dim k As Integer = 0

        Panel01_InformazioniContatto.TabIndex = k
        k = k + 1
        CheckBoxContattoSpecificaPostazione.TabIndex = k
        k = k + 1
        CheckBoxContattoSpecificaContattoAlternativo.TabIndex = k
        k = k + 1
        TabControlContatto.TabIndex = k
        k = k + 1
        ControlloSelezionePostazione.TabIndex = k
        k = k + 1
        ButtonSfogliaPostazioneContatto.TabIndex = k
        k = k + 1
        TextBoxNomeContattoAlternativo.TabIndex = k
        k = k + 1
        TextBoxTelefonoContattoAlternativo.TabIndex = k
        k = k + 1
        TextBoxEMailContattoAlternativo.TabIndex = k
        k = k + 1
        TextBoxIndirizzoContattoAlternativo.TabIndex = k
        k = k + 1
        TextBoxNoteContattoAlternativo.TabIndex = k

        ' Label colour changes are interleaved with the numbering but leave `k` unchanged; only
        ' controls that receive focus consume a value.
        LabelDescrizioneListaOggettiCompleta.BackColor = Color.Transparent
        k = k + 1
        Panel02_ListaOggetti.TabIndex = k
        k = k + 1
        GrigliaOggettiCompleta.TabIndex = k

        k = k + 1
        Panel03_SelezioneTipoProblema.TabIndex = k
        k = k + 1
        ControlloSelezioneTipoProblema.TabIndex = k

        LabelDescrizioneTitoloProblema.BackColor = Color.Transparent
        LabelDescrizioneNoteProblema.BackColor = Color.Transparent
        k = k + 1
        Panel04_NoteProblema.TabIndex = k
        k = k + 1
        TextBoxTitoloProblema.TabIndex = k
        k = k + 1
        TextBoxNoteProblema.TabIndex = k

        LabelDescrizioneListaOggettiCompatibiliConTipoProblema.BackColor = Color.Transparent
        k = k + 1
        Panel05_GrigliaOggettiCompatibiliConTipoProblema.TabIndex = k
        k = k + 1
        GrigliaOggettiCompatibiliConTipoProblemaSelezionato.TabIndex = k

        LabelDescrizioneDataScadenzaAttività.BackColor = Color.Transparent
        LabelDescrizioneCodiceChiamataEsterna.BackColor = Color.Transparent
        k = k + 1
        ' The radio buttons and their related inputs alternate so that tabbing moves from each
        ' option to the field it enables.
        RadioButtonSupportoEsternoNessunFornitoreEContratto.TabIndex = k
        k = k + 1
        ControlloCalendarioDataScadenzaAttività.TabIndex = k
        k = k + 1
        RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.TabIndex = k
        k = k + 1
        TextBoxCodiceChiamataEsterna.TabIndex = k
        k = k + 1
        RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.TabIndex = k
        k = k + 1
        ControlloSelezioneFornitoreEContratto.TabIndex = k

        k = k + 1
        Panel07_SelezioneGruppoSupporto.TabIndex = k
        k = k + 1
        RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.TabIndex = k
        k = k + 1
        RadioButtonSupportoInternoSpecificaUnGruppoSupporto.TabIndex = k
        k = k + 1
        ControlloSelezioneGruppoSupporto.TabIndex = k

        k = k + 1
        Panel08_Flag.TabIndex = k
        k = k + 1
        ControlloSelezioneFlag.TabIndex = k

        LabelDescrizioneListaDocumentiAllegati.BackColor = Color.Transparent
        ' Attachment and permission steps each number the panel first, then the grid, then the add
        ' and remove buttons.
        k = k + 1
        Panel09_InserimentoAllegati.TabIndex = k
        k = k + 1
        GrigliaDocumentiAllegati.TabIndex = k
        k = k + 1
        ButtonAggiungiDocumentoAChiamata.TabIndex = k
        k = k + 1
        ButtonRimuoviDocumentoDaChiamata.TabIndex = k

        LabelDescrizioneListaDirittiDiLettura.BackColor = Color.Transparent
        k = k + 1
        Panel10_InserimentoAutorizzazioni.TabIndex = k
        k = k + 1
        GrigliaAutorizzazioniChiamata.TabIndex = k
        k = k + 1
        ButtonAggiungiCondivisioneAChiamata.TabIndex = k
        k = k + 1
        ButtonRimuoviCondivisioneDaChiamata.TabIndex = k

        ' Cleared only after every property above is set, so the flag spans the entire layout
        ' pass.
        SwControlloInCaricamento_internal = False
    End Sub
End Class
