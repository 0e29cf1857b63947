' Hosts a tabbed editor for one enterprise service record, built from nine sub-controls spread
' over tab pages. CaricaDati must be called first. It fixes the connection settings once, then
' either resets the fields to defaults for a new record or reads the stored row with a direct SQL
' query, and pushes those values into each sub-control. Edits then live in the sub-controls: the
' save function and most public properties read them back from there, and the save goes through
' the stored-procedure wrapper in LogiXSP_internal. A loading flag keeps sub-control change
' notifications from reaching the host while values are filled in, and only the sub-controls of
' the selected tab are flagged for rendering.
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Imports LanleRix.ModuliStampa
Imports System.IO

Public Class ControlloServizioEnterprise350
    ''' <summary>
    ''' These names are compared against e.TabPage.Name after ToUpper, so they must stay upper case
    ''' to match. A tab page whose name matches none of the cases in the Selected handler leaves
    ''' every sub-control hidden.
    ''' </summary>
    Private Const TAB_PAGE_GENERALE As String = "TABPAGEGENERALE"
    Private Const TAB_PAGE_CENTRI_DI_COSTO As String = "TABPAGECENTRIDICOSTO"
    Private Const TAB_PAGE_SUPPORTO_INTERNO As String = "TABPAGESUPPORTOINTERNO"
    Private Const TAB_PAGE_SUPPORTO_ESTERNO As String = "TABPAGESUPPORTOESTERNO"
    Private Const TAB_PAGE_FLAG As String = "TABPAGEFLAG"
    Private Const TAB_PAGE_DELEGA As String = "TABPAGEDELEGA"
    Private Const TAB_PAGE_DOCUMENTI As String = "TABPAGEDOCUMENTI"
    Private Const TAB_PAGE_DOCUMENTI_PUBBLICI As String = "TABPAGEDOCUMENTIPUBBLICI"
    Private Const TAB_PAGE_NOTE As String = "TABPAGENOTE"

    ''' <summary>
    ''' Starts True, so any ValoriModificati a sub-control raises before the first load finishes is
    ''' swallowed by the relay handlers. CaricaDatiControllo and the new-record branch of CaricaDati
    ''' raise and lower it.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = True
    ''' <summary>
    ''' Guard that lets InizializzaControllo run its body once per instance.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String

    Private NomeDatabase_internal As String
    Private ConnectionTimeOut_internal As Short
    ''' <summary>
    ''' Builds the connection string for the direct read and performs the save. Its ErroreProcedura
    ''' and DescrizioneErrore report the outcome of the last procedure it ran.
    ''' </summary>
    Private LogiXSP_internal As SP

    Private SIDOrganizzazione_internal As Guid
    Private SIDGruppoDiServizi_internal As Guid
    Private SIDServizioEnterprise_internal As Guid

    ''' <summary>
    ''' Raw icon bytes from column 0 of the read. They are copied into StreamTipoIcona_internal, and
    ''' that stream is what the general sub-control receives.
    ''' </summary>
    Private ArrayTipoIcona_internal() As Byte
    Private StreamTipoIcona_internal As MemoryStream
    ''' <summary>
    ''' From here through the audit fields, these hold a snapshot of the stored row (or of the
    ''' defaults) and are used only to fill the sub-controls; saving reads the sub-controls instead.
    ''' </summary>
    Private DescrizioneServizioEnterprise_internal As String
    Private SwPublic_internal As Boolean
    Private Health_internal As Byte
    Private HealthThreshold_internal As Byte
    Private HealthDescription_internal As String
    Private Note_internal As String

    Private SIDPostazioneProprietario_internal As Guid

    Private SIDCentroCosto_internal As Guid
    Private SIDCentroSubCosto_internal As Guid
    Private SIDCentroSubSubCosto_internal As Guid

    Private SIDFornitoreSupporto_internal As Guid
    Private SIDContratto_internal As Guid
    Private SIDPriorità_internal As Guid
    Private SIDCopertura_internal As Guid

    Private AttivaAssistenza_internal As Boolean
    Private SIDTipoGruppoSupporto1_internal As Guid
    Private SIDTipoGruppoSupporto2_internal As Guid
    Private SIDGruppoSupporto_internal As Guid

    Private SIDFlag1ServizioEnterprise_internal As Guid
    Private NoteFlag1ServizioEnterprise_internal As String
    Private SIDFlag2ServizioEnterprise_internal As Guid
    Private NoteFlag2ServizioEnterprise_internal As String
    Private SIDFlag3ServizioEnterprise_internal As Guid
    Private NoteFlag3ServizioEnterprise_internal As String

    ''' <summary>
    ''' Audit values from the row, handed to the notes sub-control together with the note text.
    ''' </summary>
    Private DataModifica_internal As Date
    Private LoginOperatoreModifica_internal As String
    Private DataCreazione_internal As Date
    Private LoginOperatoreCreazione_internal As String

    ''' <summary>
    ''' ValoriModificati relays an edit from any sub-control while not loading. ValoriSalvati fires
    ''' only after a save whose procedure reported no error.
    ''' </summary>
    Public Event ValoriModificati()
    Public Event ValoriSalvati()

    ''' <summary>
    ''' Runs its body only on the first call. Later CaricaDati calls with a different server,
    ''' database or timeout keep the first values and the same SP instance. It also hides every
    ''' sub-control and flags only the general one, so that one renders until a tab is selected.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            LogiXSP_internal = New SP(ConnectionTimeOut)

            NascondiSottocontrolli()
            ControlloServizioEnterpriseDatiRentador350.ControlloDaRenderizzare = True
        End If
    End Sub

    ''' <summary>
    ''' Entry point that must run before saving, printing or reading the connection properties.
    ''' Sub-controls are re-enabled on every call because a failed earlier load may have disabled
    ''' them. A service id equal to GUID_NULLO means a new record, which gets defaults instead of a
    ''' database read.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDGruppoDiServizi As Guid, ByVal SIDServizioEnterprise As Guid)
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDGruppoDiServizi_internal = SIDGruppoDiServizi
        SIDServizioEnterprise_internal = SIDServizioEnterprise
        AbilitaSottocontrolli()

        ' In the new-record case the loading flag is up around both the reset and the fill. For an
        ' existing record, CaricaDatiControllo raises the flag and lowers it before returning, so
        ' CaricaDatiSottocontrolli runs with the flag down.
        If SIDServizioEnterprise_internal = GUID_NULLO Then
            'Servizio enterprise nuovo
            SwControlloInCaricamento_internal = True
            ResettaDatiControllo()
            CaricaDatiSottocontrolli()
            SwControlloInCaricamento_internal = False
        Else
            ' If the read fails or finds no row, CaricaDatiControllo resets to defaults and
            ' disables the sub-controls. The next call still fills them with those defaults.
            CaricaDatiControllo()
            CaricaDatiSottocontrolli()
        End If
    End Sub

    Public Sub SetFocusIniziale()
        ControlloServizioEnterpriseDatiRentador350.SetFocusIniziale()
    End Sub

    ''' <summary>
    ''' Sends the values the sub-controls currently hold, not the snapshot fields, to the
    ''' create-or-modify procedure, together with the organization, group and service ids. The icon
    ''' goes as a byte array taken from the general sub-control. Param is an empty CustomValues
    ''' element.
    ''' </summary>
    Public Function SPServiziEnterpriseServizioEnterpriseCreaOModifica() As Boolean
        Dim Param As New XElement("CustomValues")

        LogiXSP_internal.SPServiziEnterpriseServizioEnterpriseCreaOModifica(NomeServer_internal, NomeDatabase_internal, False,
            SIDOrganizzazione_internal, SIDGruppoDiServizi_internal, SIDServizioEnterprise_internal,
            ControlloServizioEnterpriseDatiRentador350.TipoIcona.ToArray, ControlloServizioEnterpriseDatiRentador350.DescrizioneServizioEnterprise, ControlloServizioEnterpriseDatiRentador350.SwPublic,
            ControlloGenericoCentriDiCosto350.SIDCentroCostoSelezionato, ControlloGenericoCentriDiCosto350.SIDCentroSubCostoSelezionato, ControlloGenericoCentriDiCosto350.SIDCentroSubSubCostoSelezionato,
            ControlloGenericoSupportoEsterno350.SIDFornitore, ControlloGenericoSupportoEsterno350.SIDContratto, ControlloGenericoSupportoEsterno350.SIDPriorità, ControlloGenericoSupportoEsterno350.SIDCopertura,
            ControlloGenericoSupportoInterno350.AttivaAssistenza, ControlloGenericoSupportoInterno350.SIDTipoGruppoSupporto1, ControlloGenericoSupportoInterno350.SIDTipoGruppoSupporto2, ControlloGenericoSupportoInterno350.SIDGruppoSupporto,
            ControlloGenericoSceltaPostazioneProprietario350.SIDPostazioneSelezionato,
            ControlloServizioEnterpriseDatiRentador350.Health, ControlloServizioEnterpriseDatiRentador350.HealthThreshold, ControlloServizioEnterpriseDatiRentador350.HealthDescription,
            ControlloServizioEnterpriseFlag350.SIDFlag1ServizioEnterpriseSelezionato, ControlloServizioEnterpriseFlag350.NoteFlag1ServizioEnterprise,
            ControlloServizioEnterpriseFlag350.SIDFlag2ServizioEnterpriseSelezionato, ControlloServizioEnterpriseFlag350.NoteFlag2ServizioEnterprise,
            ControlloServizioEnterpriseFlag350.SIDFlag3ServizioEnterpriseSelezionato, ControlloServizioEnterpriseFlag350.NoteFlag3ServizioEnterprise,
            ControlloGenericoNote350.Note, Param)

        ' The branch and the return value read the same ErroreProcedura flag. On success the
        ' result is True after ValoriSalvati; on failure the procedure's error text is shown and
        ' the result is False.
        If Not LogiXSP_internal.ErroreProcedura Then
            RaiseEvent ValoriSalvati()
        Else
            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return Not LogiXSP_internal.ErroreProcedura
    End Function

    ''' <summary>
    ''' Works in two modal steps: the print module chooser opens first, and the preview opens only
    ''' when the chooser returns True.
    ''' </summary>
    Public Sub StampaSchedaServizioEnterprise()
        Dim SchedaSceltaModuloStampa As New FormSceltaModuloStampa350
        Dim SIDOrganizzazione As Guid
        Dim SIDModuloStampa As Guid
        Dim LoginUtente As String

        SIDOrganizzazione = GUID_NULLO
        SIDModuloStampa = GUID_NULLO
        LoginUtente = ""

        SIDOrganizzazione = SIDOrganizzazione_internal
        SIDModuloStampa = GUID_NULLO

        ' The chooser receives local variables that start from this control's organization, a null
        ' module id and an empty login. The preview then receives those locals plus the control's
        ' own organization and service ids.
        If SchedaSceltaModuloStampa.ShowDialogConDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDModuloStampa, LoginUtente, TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE) Then
            Dim SchedaStampa As New FormAnteprimaDiStampa
            SchedaStampa.ShowDialogConDatiPerModuloServizioEnterprise(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, New Version(3, 5, 0), SIDOrganizzazione, SIDModuloStampa, LoginUtente, SIDOrganizzazione_internal, SIDServizioEnterprise_internal)
        End If
    End Sub

    ''' <summary>
    ''' Applies localized captions, then gives the nine sub-controls tab indexes 0 to 8 in the order
    ''' below. For example, the notes sub-control gets 3, right after the cost-centre one, and the
    ''' public documents sub-control gets 8.
    ''' </summary>
    Private Sub ControlloPostazione350_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        Dim NumeroTabIndex As Integer = 0
        ControlloServizioEnterpriseDatiRentador350.TabIndex = NumeroTabIndex
        NumeroTabIndex += 1
        ControlloGenericoSceltaPostazioneProprietario350.TabIndex = NumeroTabIndex
        NumeroTabIndex += 1
        ControlloGenericoCentriDiCosto350.TabIndex = NumeroTabIndex
        NumeroTabIndex += 1
        ControlloGenericoNote350.TabIndex = NumeroTabIndex
        NumeroTabIndex += 1
        ControlloGenericoSupportoInterno350.TabIndex = NumeroTabIndex
        NumeroTabIndex += 1
        ControlloGenericoSupportoEsterno350.TabIndex = NumeroTabIndex
        NumeroTabIndex += 1
        ControlloServizioEnterpriseFlag350.TabIndex = NumeroTabIndex
        NumeroTabIndex += 1
        ControlloServizioEnterpriseDocumenti350.TabIndex = NumeroTabIndex
        NumeroTabIndex += 1
        ControlloServizioEnterpriseDocumentiPubblici350.TabIndex = NumeroTabIndex
    End Sub

    ''' <summary>
    ''' Captions come from the resources and follow the UI culture. The Name values checked in the
    ''' Selected handler are unaffected.
    ''' </summary>
    Private Sub GlobalizzaControlli()
        TabPageGenerale.Text = My.Resources.Generale
        TabPageCentriDiCosto.Text = My.Resources.Centri_di_costo
        TabPageSupportoInterno.Text = My.Resources.Supporto_interno
        TabPageSupportoEsterno.Text = My.Resources.Supporto_esterno
        TabPageFlag.Text = My.Resources.Flag
        TabPageDocumenti.Text = My.Resources.Documenti
        TabPageDocumentiPubblici.Text = My.Resources.Documenti_pubblici
        TabPageNote.Text = My.Resources.Note
    End Sub


    ''' <summary>
    ''' Hides every sub-control, then flags only those that belong to the selected page. The
    ''' cost-centre page flags two: the owner workstation picker and the cost-centre sub-control.
    ''' </summary>
    Private Sub TabControlPostazione_Selected(sender As Object, e As TabControlEventArgs) Handles TabControlServizioEnterprise.Selected
        NascondiSottocontrolli()
        Select Case e.TabPage.Name.ToUpper
            Case TAB_PAGE_GENERALE
                ControlloServizioEnterpriseDatiRentador350.ControlloDaRenderizzare = True
            Case TAB_PAGE_CENTRI_DI_COSTO
                ControlloGenericoSceltaPostazioneProprietario350.ControlloDaRenderizzare = True
                ControlloGenericoCentriDiCosto350.ControlloDaRenderizzare = True
            Case TAB_PAGE_SUPPORTO_INTERNO
                ControlloGenericoSupportoInterno350.ControlloDaRenderizzare = True
            Case TAB_PAGE_SUPPORTO_ESTERNO
                ControlloGenericoSupportoEsterno350.ControlloDaRenderizzare = True
            Case TAB_PAGE_FLAG
                ControlloServizioEnterpriseFlag350.ControlloDaRenderizzare = True
            Case TAB_PAGE_DOCUMENTI
                ControlloServizioEnterpriseDocumenti350.ControlloDaRenderizzare = True
            Case TAB_PAGE_DOCUMENTI_PUBBLICI
                ControlloServizioEnterpriseDocumentiPubblici350.ControlloDaRenderizzare = True
            Case TAB_PAGE_NOTE
                ControlloGenericoNote350.ControlloDaRenderizzare = True
        End Select
    End Sub

    ''' <summary>
    ''' Reads one row of SeGruppiDiServiziServiziEnterprise, selected by organization and service
    ''' id, into the snapshot fields, with the loading flag up for the whole method. Failures from
    ''' opening and executing are caught into SwErrore and DescrizioneErrore rather than thrown, and
    ''' are handled once after the query.
    ''' </summary>
    Private Sub CaricaDatiControllo()
        Dim Cont As Integer
        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim R As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim SqlStm As String = ""

        ' A fresh stream on each call keeps the icon bytes from an earlier load from being
        ' appended to.
        If StreamTipoIcona_internal IsNot Nothing Then StreamTipoIcona_internal.Dispose()
        StreamTipoIcona_internal = New MemoryStream
        SwControlloInCaricamento_internal = True

        Cn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        ' A failed Open is only recorded. The later ExecuteReader on the unopened connection then
        ' throws too, and its catch overwrites DescrizioneErrore, so the message shown comes from
        ' that second failure.
        Try
            Cn.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try

        ' The column order is the contract with the Cont counter below: 29 columns, indices 0 to
        ' 28. For example, SIDPostazioneProprietario is the 18th column, so Cont is 17 when it is
        ' read. The two suser_sname calls turn stored login SIDs into login names and yield NULL
        ' when no login matches.
        SqlStm = "Select TipoIcona, DescrizioneServizioEnterprise, SwPublic,"
        SqlStm &= "   Health, HealthThreshold, HealthDescription,"
        SqlStm &= "   SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
        SqlStm &= "   AttivaAssistenza, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        SqlStm &= "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
        SqlStm &= "   SIDPostazioneProprietario, Note,"
        SqlStm &= "   SIDFlag1ServizioEnterprise, NoteFlag1ServizioEnterprise, SIDFlag2ServizioEnterprise, NoteFlag2ServizioEnterprise,"
        SqlStm &= "   SIDFlag3ServizioEnterprise, NoteFlag3ServizioEnterprise,"
        SqlStm &= "   DataModifica, suser_sname(SIDOperatoreModifica), DataCreazione, suser_sname(SIDOperatoreCreazione)"
        SqlStm &= " from SeGruppiDiServiziServiziEnterprise"
        SqlStm &= " where SIDOrganizzazione = @SIDOrganizzazione"
        SqlStm &= "   and SIDServizioEnterprise = @SIDServizioEnterprise"

        Cmd = New SqlCommand(SqlStm, Cn)
        ' The Guid values are bound as parameters, so they reach SQL Server as uniqueidentifier
        ' values and are not concatenated into the text.
        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
        Cmd.Parameters.AddWithValue("@SIDServizioEnterprise", SIDServizioEnterprise_internal)

        Try
            R = Cmd.ExecuteReader
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try

        If Not SwErrore Then
            With R
                ' Only the first row is consumed. HasRows being False means no record matches the
                ' two ids.
                If .HasRows Then
                    .Read()

                    ' Cont is incremented once before each getter, so adding or removing a column
                    ' in the select needs the same change in this sequence.
                    Cont = 0
                    Try
                        ' GetValue returns an Object. If it is not a Byte array (for example
                        ' DBNull), the cast throws, SwErrore is set and the stream stays empty.
                        ' Reading still continues, because the outer SwErrore check has already
                        ' passed, and no message is shown for this case.
                        ArrayTipoIcona_internal = .GetValue(Cont)
                    Catch ex As Exception
                        SwErrore = True
                        DescrizioneErrore = ex.Message
                    End Try
                    If Not SwErrore Then
                        StreamTipoIcona_internal.Write(ArrayTipoIcona_internal, 0, ArrayTipoIcona_internal.Length)
                    End If

                    Cont += 1
                    ' Text columns are trimmed, so leading and trailing spaces never reach the
                    ' sub-controls.
                    DescrizioneServizioEnterprise_internal = .GetString(Cont).Trim

                    Cont += 1
                    ' Unlike the icon and the two login names, these typed reads have no Try, so
                    ' these columns are expected to be non-NULL.
                    SwPublic_internal = .GetBoolean(Cont)

                    Cont += 1
                    ' GetByte needs a tinyint column, so Health and HealthThreshold range from 0
                    ' to 255.
                    Health_internal = .GetByte(Cont)

                    Cont += 1
                    HealthThreshold_internal = .GetByte(Cont)

                    Cont += 1
                    HealthDescription_internal = .GetString(Cont).Trim

                    Cont += 1
                    SIDCentroCosto_internal = .GetGuid(Cont)

                    Cont += 1
                    SIDCentroSubCosto_internal = .GetGuid(Cont)

                    Cont += 1
                    SIDCentroSubSubCosto_internal = .GetGuid(Cont)

                    Cont += 1
                    AttivaAssistenza_internal = .GetBoolean(Cont)

                    Cont += 1
                    SIDTipoGruppoSupporto1_internal = .GetGuid(Cont)

                    Cont += 1
                    SIDTipoGruppoSupporto2_internal = .GetGuid(Cont)

                    Cont += 1
                    SIDGruppoSupporto_internal = .GetGuid(Cont)

                    Cont += 1
                    SIDFornitoreSupporto_internal = .GetGuid(Cont)

                    Cont += 1
                    SIDContratto_internal = .GetGuid(Cont)

                    Cont += 1
                    SIDPriorità_internal = .GetGuid(Cont)

                    Cont += 1
                    SIDCopertura_internal = .GetGuid(Cont)

                    Cont += 1
                    SIDPostazioneProprietario_internal = .GetGuid(Cont)

                    Cont += 1
                    Note_internal = .GetString(Cont).Trim

                    Cont += 1
                    SIDFlag1ServizioEnterprise_internal = .GetGuid(Cont)

                    Cont += 1
                    NoteFlag1ServizioEnterprise_internal = .GetString(Cont).Trim

                    Cont += 1
                    SIDFlag2ServizioEnterprise_internal = .GetGuid(Cont)

                    Cont += 1
                    NoteFlag2ServizioEnterprise_internal = .GetString(Cont).Trim

                    Cont += 1
                    SIDFlag3ServizioEnterprise_internal = .GetGuid(Cont)

                    Cont += 1
                    NoteFlag3ServizioEnterprise_internal = .GetString(Cont).Trim

                    Cont += 1
                    DataModifica_internal = .GetDateTime(Cont)

                    Cont += 1
                    ' When suser_sname returns NULL, GetString throws and the "---\---"
                    ' placeholder is stored instead. The creation login below follows the same
                    ' rule.
                    Try
                        LoginOperatoreModifica_internal = .GetString(Cont).Trim
                    Catch ex As Exception
                        LoginOperatoreModifica_internal = "---\---"
                    End Try

                    Cont += 1
                    DataCreazione_internal = .GetDateTime(Cont)

                    Cont += 1
                    Try
                        LoginOperatoreCreazione_internal = .GetString(Cont).Trim
                    Catch ex As Exception
                        LoginOperatoreCreazione_internal = "---\---"
                    End Try
                Else
                    'Il servizio enterprise non esiste (Provenendo da una selezione il caso non dovrebbe mai verificarsi)
                    MsgBox(My.Resources.Il_servizio_enterprise_selezionato_non_esiste, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    ' With no matching row, the defaults are loaded but the sub-controls are
                    ' disabled, so the user sees new-record values without being able to edit
                    ' them.
                    ResettaDatiControllo()
                    DisabilitaSottocontrolli()
                End If
                ' The reader is closed before the connection in both outcomes of the row check.
                .Close()
            End With
            Cn.Close()
        Else
            ' Error path: the connection is closed, the collected message is shown, and the
            ' control falls back to defaults with the sub-controls disabled.
            Cn.Close()
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ResettaDatiControllo()
            DisabilitaSottocontrolli()
        End If

        ' Lowered at the end whatever the outcome, so edits made after loading are relayed again.
        SwControlloInCaricamento_internal = False
    End Sub

    ''' <summary>
    ''' Default values for a new record or a failed read. Health and threshold both start at 100,
    ''' lookup ids use GUID_SISTEMA except the owner workstation (GUID_NULLO), and both dates use
    ''' DATA_DUMMY. The icon stream is not touched here: it keeps whatever the last
    ''' CaricaDatiControllo left, or Nothing if none has run.
    ''' </summary>
    Private Sub ResettaDatiControllo()
        DescrizioneServizioEnterprise_internal = My.Resources.Nuovo_servizio_enterprise
        SwPublic_internal = False
        Health_internal = 100
        HealthThreshold_internal = 100
        HealthDescription_internal = ""
        SIDCentroCosto_internal = GUID_SISTEMA
        SIDCentroSubCosto_internal = GUID_SISTEMA
        SIDCentroSubSubCosto_internal = GUID_SISTEMA

        AttivaAssistenza_internal = False
        SIDTipoGruppoSupporto1_internal = GUID_SISTEMA
        SIDTipoGruppoSupporto2_internal = GUID_SISTEMA
        SIDGruppoSupporto_internal = GUID_SISTEMA

        SIDFornitoreSupporto_internal = GUID_SISTEMA
        SIDContratto_internal = GUID_SISTEMA
        SIDPriorità_internal = GUID_SISTEMA
        SIDCopertura_internal = GUID_SISTEMA

        SIDPostazioneProprietario_internal = GUID_NULLO

        Note_internal = ""

        SIDFlag1ServizioEnterprise_internal = GUID_SISTEMA
        NoteFlag1ServizioEnterprise_internal = ""
        SIDFlag2ServizioEnterprise_internal = GUID_SISTEMA
        NoteFlag2ServizioEnterprise_internal = ""
        SIDFlag3ServizioEnterprise_internal = GUID_SISTEMA
        NoteFlag3ServizioEnterprise_internal = ""

        DataModifica_internal = DATA_DUMMY
        LoginOperatoreModifica_internal = ""
        DataCreazione_internal = DATA_DUMMY
        LoginOperatoreCreazione_internal = ""
    End Sub

    ''' <summary>
    ''' Clears the render flag on all nine sub-controls. Callers then set it back only on the ones
    ''' they want drawn.
    ''' </summary>
    Private Sub NascondiSottocontrolli()
        ControlloServizioEnterpriseDatiRentador350.ControlloDaRenderizzare = False
        ControlloGenericoSceltaPostazioneProprietario350.ControlloDaRenderizzare = False
        ControlloGenericoCentriDiCosto350.ControlloDaRenderizzare = False
        ControlloGenericoNote350.ControlloDaRenderizzare = False
        ControlloGenericoSupportoInterno350.ControlloDaRenderizzare = False
        ControlloGenericoSupportoEsterno350.ControlloDaRenderizzare = False
        ControlloServizioEnterpriseFlag350.ControlloDaRenderizzare = False
        ControlloServizioEnterpriseDocumenti350.ControlloDaRenderizzare = False
        ControlloServizioEnterpriseDocumentiPubblici350.ControlloDaRenderizzare = False
    End Sub

    ''' <summary>
    ''' AbilitaSottocontrolli sets ControlloAbilitato back to True at each CaricaDati; the designer
    ''' value is True.
    ''' </summary>
    Private Sub DisabilitaSottocontrolli()
        ControlloServizioEnterpriseDatiRentador350.ControlloAbilitato = False
        ControlloGenericoSceltaPostazioneProprietario350.ControlloAbilitato = False
        ControlloGenericoCentriDiCosto350.ControlloAbilitato = False
        ControlloGenericoNote350.ControlloAbilitato = False
        ControlloGenericoSupportoInterno350.ControlloAbilitato = False
        ControlloGenericoSupportoEsterno350.ControlloAbilitato = False
        ControlloServizioEnterpriseFlag350.ControlloAbilitato = False
        ControlloServizioEnterpriseDocumenti350.ControlloAbilitato = False
        ControlloServizioEnterpriseDocumentiPubblici350.ControlloAbilitato = False
    End Sub

    ''' <summary>
    ''' Counterpart of DisabilitaSottocontrolli, called at the start of every CaricaDati.
    ''' </summary>
    Private Sub AbilitaSottocontrolli()
        ControlloServizioEnterpriseDatiRentador350.ControlloAbilitato = True
        ControlloGenericoSceltaPostazioneProprietario350.ControlloAbilitato = True
        ControlloGenericoCentriDiCosto350.ControlloAbilitato = True
        ControlloGenericoNote350.ControlloAbilitato = True
        ControlloGenericoSupportoInterno350.ControlloAbilitato = True
        ControlloGenericoSupportoEsterno350.ControlloAbilitato = True
        ControlloServizioEnterpriseFlag350.ControlloAbilitato = True
        ControlloServizioEnterpriseDocumenti350.ControlloAbilitato = True
        ControlloServizioEnterpriseDocumentiPubblici350.ControlloAbilitato = True
    End Sub

    ''' <summary>
    ''' Pushes the snapshot into the sub-controls in this order. The general and notes sub-controls
    ''' get plain values. The others also get server, database, timeout and organization. The two
    ''' document sub-controls get the group and service ids instead of field values.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolli()
        CaricaDatiSottocontrolloDatiRentador()
        CaricaDatiSottocontrolloSceltaPostazioneProprietario()
        CaricaDatiSottocontrolloCentriDiCosto()
        CaricaDatiSottocontrolloNote()
        CaricaDatiSottocontrolloSupportoInterno()
        CaricaDatiSottocontrolloSupportoEsterno()
        CaricaDatiSottocontrolloFlag()
        CaridaDatiSottocontrolloDocumenti()
        CaridaDatiSottocontrolloDocumentiPubblici()
    End Sub

    Private Sub CaricaDatiSottocontrolloDatiRentador()
        ' Passes the stream object itself, so the general sub-control works on the same
        ' MemoryStream this control recreates on the next read.
        ControlloServizioEnterpriseDatiRentador350.CaricaDati(StreamTipoIcona_internal, DescrizioneServizioEnterprise_internal, SwPublic_internal, Health_internal, HealthThreshold_internal, HealthDescription_internal)
    End Sub

    Private Sub CaricaDatiSottocontrolloSceltaPostazioneProprietario()
        ' The Proprietario resource is passed as the picker's caption. For a new record the
        ' selected workstation is GUID_NULLO.
        ControlloGenericoSceltaPostazioneProprietario350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, My.Resources.Proprietario, SIDPostazioneProprietario_internal)
    End Sub

    Private Sub CaricaDatiSottocontrolloCentriDiCosto()
        ControlloGenericoCentriDiCosto350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDCentroCosto_internal, SIDCentroSubCosto_internal, SIDCentroSubSubCosto_internal)
    End Sub

    Private Sub CaricaDatiSottocontrolloNote()
        ' The note text travels with the two dates and two login names, which for a new record are
        ' DATA_DUMMY and empty strings.
        ControlloGenericoNote350.CaricaDati(Note_internal, DataModifica_internal, LoginOperatoreModifica_internal, DataCreazione_internal, LoginOperatoreCreazione_internal)
    End Sub

    Private Sub CaricaDatiSottocontrolloSupportoInterno()
        ControlloGenericoSupportoInterno350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, AttivaAssistenza_internal, SIDTipoGruppoSupporto1_internal, SIDTipoGruppoSupporto2_internal, SIDGruppoSupporto_internal)
    End Sub

    Private Sub CaricaDatiSottocontrolloSupportoEsterno()
        ControlloGenericoSupportoEsterno350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDFornitoreSupporto_internal, SIDContratto_internal, SIDPriorità_internal, SIDCopertura_internal)
    End Sub

    Private Sub CaricaDatiSottocontrolloFlag()
        ControlloServizioEnterpriseFlag350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal,
                                                      SIDFlag1ServizioEnterprise_internal, NoteFlag1ServizioEnterprise_internal,
                                                      SIDFlag2ServizioEnterprise_internal, NoteFlag2ServizioEnterprise_internal,
                                                      SIDFlag3ServizioEnterprise_internal, NoteFlag3ServizioEnterprise_internal)
    End Sub

    Private Sub CaridaDatiSottocontrolloDocumenti()
        ' Documents are tied to the group and service ids rather than to snapshot fields. For a
        ' new record the service id is GUID_NULLO.
        ControlloServizioEnterpriseDocumenti350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDGruppoDiServizi_internal, SIDServizioEnterprise_internal)
    End Sub

    Private Sub CaridaDatiSottocontrolloDocumentiPubblici()
        ControlloServizioEnterpriseDocumentiPubblici350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDGruppoDiServizi_internal, SIDServizioEnterprise_internal)
    End Sub

    ''' <summary>
    ''' This and the next five properties return values fixed by the last CaricaDati.
    ''' </summary>
    Public ReadOnly Property NomeServer As String
        Get
            Return NomeServer_internal
        End Get
    End Property

    Public ReadOnly Property NomeDatabase As String
        Get
            Return NomeDatabase_internal
        End Get
    End Property

    Public ReadOnly Property ConnectionTimeOut As Short
        Get
            Return ConnectionTimeOut_internal
        End Get
    End Property

    Public ReadOnly Property SIDOrganizzazione As Guid
        Get
            Return SIDOrganizzazione_internal
        End Get
    End Property

    Public ReadOnly Property SIDGruppoDiServizi As Guid
        Get
            Return SIDGruppoDiServizi_internal
        End Get
    End Property

    Public ReadOnly Property SIDServizioEnterprise As Guid
        Get
            Return SIDServizioEnterprise_internal
        End Get
    End Property

    ''' <summary>
    ''' From here on, every property reads a sub-control directly. The result is the user's current
    ''' edit, not the loaded value, and before the first CaricaDati it is whatever the sub-control
    ''' holds.
    ''' </summary>
    Public ReadOnly Property DescrizioneServizioEnterprise As String
        Get
            Return ControlloServizioEnterpriseDatiRentador350.DescrizioneServizioEnterprise
        End Get
    End Property

    Public ReadOnly Property Health As Byte
        Get
            Return ControlloServizioEnterpriseDatiRentador350.Health
        End Get
    End Property

    Public ReadOnly Property HealthThreshold As Byte
        Get
            Return ControlloServizioEnterpriseDatiRentador350.HealthThreshold
        End Get
    End Property

    Public ReadOnly Property HealthDescription As String
        Get
            Return ControlloServizioEnterpriseDatiRentador350.HealthDescription
        End Get
    End Property

    Public ReadOnly Property SIDCentroCosto As Guid
        Get
            Return ControlloGenericoCentriDiCosto350.SIDCentroCostoSelezionato
        End Get
    End Property
    Public ReadOnly Property SIDCentroSubCosto As Guid
        Get
            Return ControlloGenericoCentriDiCosto350.SIDCentroSubCostoSelezionato
        End Get
    End Property
    Public ReadOnly Property SIDCentroSubSubCosto As Guid
        Get
            Return ControlloGenericoCentriDiCosto350.SIDCentroSubSubCostoSelezionato
        End Get
    End Property

    Public ReadOnly Property SIDFornitoreSupporto() As Guid
        Get
            Return ControlloGenericoSupportoEsterno350.SIDFornitore
        End Get
    End Property
    Public ReadOnly Property SIDContratto() As Guid
        Get
            Return ControlloGenericoSupportoEsterno350.SIDContratto
        End Get
    End Property
    Public ReadOnly Property SIDPriorità() As Guid
        Get
            Return ControlloGenericoSupportoEsterno350.SIDPriorità
        End Get
    End Property
    Public ReadOnly Property SIDCopertura() As Guid
        Get
            Return ControlloGenericoSupportoEsterno350.SIDCopertura
        End Get
    End Property

    Public ReadOnly Property AttivaAssistenza() As Boolean
        Get
            Return ControlloGenericoSupportoInterno350.AttivaAssistenza
        End Get
    End Property
    Public ReadOnly Property SIDTipoGruppoSupporto1() As Guid
        Get
            Return ControlloGenericoSupportoInterno350.SIDTipoGruppoSupporto1
        End Get
    End Property
    Public ReadOnly Property SIDTipoGruppoSupporto2() As Guid
        Get
            Return ControlloGenericoSupportoInterno350.SIDTipoGruppoSupporto2
        End Get
    End Property
    Public ReadOnly Property SIDGruppoSupporto() As Guid
        Get
            Return ControlloGenericoSupportoInterno350.SIDGruppoSupporto
        End Get
    End Property

    Public ReadOnly Property SIDPostazioneProprietario As Guid
        Get
            Return ControlloGenericoSceltaPostazioneProprietario350.SIDPostazioneSelezionato
        End Get
    End Property

    Public ReadOnly Property SIDFlag1ServizioEnterprise As Guid
        Get
            Return ControlloServizioEnterpriseFlag350.SIDFlag1ServizioEnterpriseSelezionato
        End Get
    End Property
    Public ReadOnly Property NoteFlag1ServizioEnterprise As String
        Get
            Return ControlloServizioEnterpriseFlag350.NoteFlag1ServizioEnterprise
        End Get
    End Property
    Public ReadOnly Property SIDFlag2ServizioEnterprise As Guid
        Get
            Return ControlloServizioEnterpriseFlag350.SIDFlag2ServizioEnterpriseSelezionato
        End Get
    End Property
    Public ReadOnly Property NoteFlag2ServizioEnterprise As String
        Get
            Return ControlloServizioEnterpriseFlag350.NoteFlag2ServizioEnterprise
        End Get
    End Property
    Public ReadOnly Property SIDFlag3ServizioEnterprise As Guid
        Get
            Return ControlloServizioEnterpriseFlag350.SIDFlag3ServizioEnterpriseSelezionato
        End Get
    End Property
    Public ReadOnly Property NoteFlag3ServizioEnterprise As String
        Get
            Return ControlloServizioEnterpriseFlag350.NoteFlag3ServizioEnterprise
        End Get
    End Property

    Public ReadOnly Property Note As String
        Get
            Return ControlloGenericoNote350.Note
        End Get
    End Property

    Private Sub ControlloServizioEnterpriseDatiRentador350_Load(sender As Object, e As EventArgs) Handles ControlloServizioEnterpriseDatiRentador350.Load

    End Sub

    ''' <summary>
    ''' Every sub-control uses this relay: its change is forwarded as the host's own
    ''' ValoriModificati only while the loading flag is down, so values filled in during a load do
    ''' not mark the record as changed.
    ''' </summary>
    Private Sub ControlloServizioEnterpriseDatiRentador350_ValoriModificati() Handles ControlloServizioEnterpriseDatiRentador350.ValoriModificati
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub ControlloGenericoSceltaPostazioneProprietario350_Load(sender As Object, e As EventArgs) Handles ControlloGenericoSceltaPostazioneProprietario350.Load

    End Sub

    Private Sub ControlloGenericoSceltaPostazioneProprietario350_ValoriModificati() Handles ControlloGenericoSceltaPostazioneProprietario350.ValoriModificati
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub ControlloGenericoCentriDiCosto350_Load(sender As Object, e As EventArgs) Handles ControlloGenericoCentriDiCosto350.Load

    End Sub

    Private Sub ControlloGenericoCentriDiCosto350_ValoriModificati() Handles ControlloGenericoCentriDiCosto350.ValoriModificati
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    Private Sub ControlloGenericoSupportoInterno350_Load(sender As Object, e As EventArgs) Handles ControlloGenericoSupportoInterno350.Load

    End Sub

    Private Sub ControlloGenericoSupportoInterno350_ValoriModificati() Handles ControlloGenericoSupportoInterno350.ValoriModificati
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub ControlloGenericoSupportoEsterno350_Load(sender As Object, e As EventArgs) Handles ControlloGenericoSupportoEsterno350.Load

    End Sub

    Private Sub ControlloGenericoSupportoEsterno350_ValoriModificati() Handles ControlloGenericoSupportoEsterno350.ValoriModificati
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub ControlloServizioEnterpriseFlag350_Load(sender As Object, e As EventArgs) Handles ControlloServizioEnterpriseFlag350.Load

    End Sub

    Private Sub ControlloServizioEnterpriseFlag350_ValoriModificati() Handles ControlloServizioEnterpriseFlag350.ValoriModificati
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub ControlloServizioEnterpriseDocumenti350_Load(sender As Object, e As EventArgs) Handles ControlloServizioEnterpriseDocumenti350.Load

    End Sub

    ''' <summary>
    ''' Document changes are relayed like field edits even though the save function passes no
    ''' document data.
    ''' </summary>
    Private Sub ControlloServizioEnterpriseDocumenti350_ValoriModificati() Handles ControlloServizioEnterpriseDocumenti350.ValoriModificati
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub ControlloServizioEnterpriseDocumentiPubblici350_Load(sender As Object, e As EventArgs) Handles ControlloServizioEnterpriseDocumentiPubblici350.Load

    End Sub

    Private Sub ControlloServizioEnterpriseDocumentiPubblici350_ValoriModificati() Handles ControlloServizioEnterpriseDocumentiPubblici350.ValoriModificati
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub ControlloGenericoNote350_Load(sender As Object, e As EventArgs) Handles ControlloGenericoNote350.Load

    End Sub

    Private Sub ControlloGenericoNote350_ValoriModificati() Handles ControlloGenericoNote350.ValoriModificati
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

End Class
