' Loads one Postazioni record, shows it across a tab control of sub-controls and saves it back.
' CaricaDati stores the keys, then either reads the row into the private fields or fills defaults
' when the SID is GUID_NULLO, and then pushes those fields into every sub-control. Only the
' sub-controls on the selected tab have ControlloDaRenderizzare set to True. Saving reads current
' values back from the sub-controls and passes them to the SP instance. CaricaDati must run first,
' because saving, printing and the change log all use the server, database and SP instance it sets
' up.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports System.IO
Imports System.Xml.Linq
Imports System.Linq
Imports System.Data.SqlClient
Imports LanleRix.ModuliStampa

Public Class ControlloPostazione351

#Region "===================================================================================== Dichirazioni di proprietà e campi."
#Region "------------------------------------------------------------------------------------- Costanti."
    ''' <summary>
    ''' These names are compared with e.TabPage.Name.ToUpper in TabControlPostazione_Selected, so
    ''' each tab page's Name must equal one of them ignoring case. A page renamed in the designer
    ''' without a matching constant leaves its sub-controls unflagged when it is selected.
    ''' </summary>
    Private Const TAB_PAGE_GENERALE As String = "TABPAGEGENERALE"
    Private Const TAB_PAGE_CENTRI_DI_COSTO As String = "TABPAGECENTRIDICOSTO"
    Private Const TAB_PAGE_SUPPORTO_INTERNO As String = "TABPAGESUPPORTOINTERNO"
    Private Const TAB_PAGE_SUPPORTO_ESTERNO As String = "TABPAGESUPPORTOESTERNO"
    Private Const TAB_PAGE_FLAG As String = "TABPAGEFLAG"
    Private Const TAB_PAGE_DELEGA As String = "TABPAGEDELEGA"
    Private Const TAB_PAGE_DOCUMENTI As String = "TABPAGEDOCUMENTI"
    Private Const TAB_PAGE_NOTE As String = "TABPAGENOTE"
#End Region
#Region "------------------------------------------------------------------------------------- Proprietà e campi privati."
    ''' <summary>
    ''' Starts True, so sub-control changes raised before the first load finishes are not forwarded
    ''' as ValoriModificati. The loading paths in CaricaDati and CaricaDatiControllo set it True
    ''' while filling and clear it afterwards.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = True
    ''' <summary>
    ''' Guards InizializzaControllo so the connection values, SP instance and configuration are set
    ''' only on the first CaricaDati call. Later calls that pass a different server, database or
    ''' timeout keep the values from the first call.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String
    Private NomeDatabase_internal As String
    Private ConnectionTimeOut_internal As Short
    ''' <summary>
    ''' Created once with the connection timeout. It builds the connection string, reads the
    ''' configuration, performs the save and reports save errors through ErroreProcedura and
    ''' DescrizioneErrore.
    ''' </summary>
    Private LogiXSP_internal As SP
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix
    ''' <summary>
    ''' Together with SIDPostazione_internal, this is the key used in the SELECT, so a workstation
    ''' SID from another organization finds no row.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    ''' <summary>
    ''' SIDArea to SIDRoom are never read from the database. CaricaDati only keeps them so
    ''' SPPostazioneCreaOModifica can send them back with the record.
    ''' </summary>
    Private SIDArea_internal As Guid
    Private SIDSito_internal As Guid
    Private SIDBuilding_internal As Guid
    Private SIDPiano_internal As Guid
    Private SIDRoom_internal As Guid
    ''' <summary>
    ''' GUID_NULLO here means there is no stored row: CaricaDati then shows defaults instead of
    ''' querying.
    ''' </summary>
    Private SIDPostazione_internal As Guid
    Private SwPublic_internal As Boolean
    Private SIDTipoPostazione_internal As Guid
    Private MatricolaAziendale_internal As String
    Private Prefisso_internal As String
    Private DescrizionePostazione_internal As String
    Private Ruolo_internal As String
    Private Telefono_internal As String
    Private Telefono2_internal As String
    Private TelefonoMobile_internal As String
    Private TelefonoFax_internal As String
    Private TelefonoAbitazione_internal As String
    Private TelefonoAbitazione2_internal As String
    Private EMail_internal As String
    Private SIP_internal As String
    Private Dipartimento_internal As String
    Private SwPostazionePredefinita_internal As Boolean
    Private LoginUtenteDominioAssociato_internal As String
    Private DataScadenzaElemento_internal As DateTime
    ''' <summary>
    ''' Holds the image bytes from the row, or Nothing when the column is NULL or after a reset.
    ''' </summary>
    Private ArrayImmagineUtente_internal As Byte()
    Private NotePostazione_internal As String
    Private SIDFlag1Postazione_internal As Guid
    Private NoteFlag1Postazione_internal As String
    Private SIDFlag2Postazione_internal As Guid
    Private NoteFlag2Postazione_internal As String
    Private SIDFlag3Postazione_internal As Guid
    Private NoteFlag3Postazione_internal As String
    Private SIDCentroCosto_internal As Guid
    Private SIDCentroSubCosto_internal As Guid
    Private SIDCentroSubSubCosto_internal As Guid
    Private SIDTipoGruppoSupporto1_internal As Guid
    Private SIDTipoGruppoSupporto2_internal As Guid
    Private SIDGruppoSupporto_internal As Guid
    Private AttivaAssistenza_internal As Boolean
    Private AttivaAggiornamentoAutomatico_internal As Boolean
    Private SIDPostazioneManager_internal As Guid
    Private SIDFornitoreSupporto_internal As Guid
    Private SIDContratto_internal As Guid
    Private SIDPriorità_internal As Guid
    Private SIDCopertura_internal As Guid
    ''' <summary>
    ''' The audit dates and operator logins are only passed to the notes sub-control. The logins
    ''' come from suser_sname and fall back to a placeholder string when it yields NULL.
    ''' </summary>
    Private DataModifica_internal As DateTime
    Private LoginOperatoreModifica_internal As String
    Private DataCreazione_internal As DateTime
    Private LoginOperatoreCreazione_internal As String
#End Region
#Region "------------------------------------------------------------------------------------- Eventi."
    ''' <summary>
    ''' Raised only while SwControlloInCaricamento_internal is False, so filling the sub-controls
    ''' during a load does not signal a change.
    ''' </summary>
    Public Event ValoriModificati()
    ''' <summary>
    ''' Raised after a save only when the SP instance reports no ErroreProcedura.
    ''' </summary>
    Public Event ValoriSalvati()
    ''' <summary>
    ''' Carries the SID requested by either delegation list, unchanged. What to do with it is left
    ''' to the listener.
    ''' </summary>
    Public Event RichiestaModificaPuntatorePostazione(ByVal SIDPostazione As Guid)
#End Region
#End Region

#Region "===================================================================================== Metodi privati."
    ''' <summary>
    ''' The body runs once per instance. It reads the application configuration through the SP
    ''' instance; for SMALLBUSINESS it disposes the internal and external support tab pages, which
    ''' removes them from the tab control so they can no longer be selected. It ends with only the
    ''' general page's sub-control flagged for rendering.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New SP(ConnectionTimeOut)
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDatabase_internal)

            If ConfigurazioneLanleRix_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then
                TabPageSupportoInterno.Dispose()
                TabPageSupportoEsterno.Dispose()
            End If

            ' The same clear-all-then-flag-one pattern that the tab-change handler uses, here
            ' applied to the general page.
            NascondiSottocontrolli()
            ControlloPostazioneDatiRentador351.ControlloDaRenderizzare = True
        End If

    End Sub

    ''' <summary>
    ''' Sets the tab captions from the resources. It is called from Load, so the captions follow the
    ''' UI culture in effect at that moment.
    ''' </summary>
    Private Sub GlobalizzaControlli()

        TabPageGenerale.Text = My.Resources.Generale
        TabPageCentriDiCosto.Text = My.Resources.Centri_di_costo
        TabPageSupportoInterno.Text = My.Resources.Supporto_interno
        TabPageSupportoEsterno.Text = My.Resources.Supporto_esterno
        TabPageFlag.Text = My.Resources.Flag
        TabPageDelega.Text = My.Resources.Delega
        TabPageDocumenti.Text = My.Resources.Documenti
        TabPageNote.Text = My.Resources.Note

    End Sub

    ''' <summary>
    ''' Selected fires after the active tab changes. Every sub-control's render flag is cleared
    ''' first, then only the controls on the new page are flagged. A page whose name matches no
    ''' constant leaves all of them cleared. The wait cursor is set before the flag assignments and
    ''' restored after them.
    ''' </summary>
    Private Sub TabControlPostazione_Selected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles TabControlPostazione.Selected
        NascondiSottocontrolli()
        Me.Cursor = Cursors.WaitCursor
        ' Example: a page named TabPageDelega becomes TABPAGEDELEGA, so both the assistants and
        ' the assisted lists are flagged together.
        Select Case e.TabPage.Name.ToUpper
            Case TAB_PAGE_GENERALE
                ControlloPostazioneDatiRentador351.ControlloDaRenderizzare = True
            Case TAB_PAGE_CENTRI_DI_COSTO
                ControlloGenericoSceltaPostazione350.ControlloDaRenderizzare = True
                ControlloGenericoCentriDiCosto350.ControlloDaRenderizzare = True
            Case TAB_PAGE_SUPPORTO_INTERNO
                ControlloGenericoSupportoInterno350.ControlloDaRenderizzare = True
            Case TAB_PAGE_SUPPORTO_ESTERNO
                ControlloGenericoSupportoEsterno350.ControlloDaRenderizzare = True
            Case TAB_PAGE_FLAG
                ControlloPostazioneFlag350.ControlloDaRenderizzare = True
            Case TAB_PAGE_DELEGA
                ControlloPostazionePostazioniAssistenti350.ControlloDaRenderizzare = True
                ControlloPostazionePostazioniAssistite350.ControlloDaRenderizzare = True
            Case TAB_PAGE_DOCUMENTI
                ControlloPostazioneDocumenti350.ControlloDaRenderizzare = True
            Case TAB_PAGE_NOTE
                ControlloOggettoGenericoNote350.ControlloDaRenderizzare = True
        End Select

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads one Postazioni row for the current organization and SID into the private fields.
    ''' Failures in opening the connection or running the query are caught into SwErroreLettura and
    ''' MessaggioErrore. Those failures, and a missing row, show a message, reset the fields to
    ''' defaults and disable all sub-controls. The caller then copies the fields into the
    ''' sub-controls either way.
    ''' </summary>
    Private Sub CaricaDatiControllo()
        Dim iResultColumn As Integer
        Dim SqlConnection As SqlConnection
        Dim SqlCommand As SqlCommand
        Dim SqlDataReader As SqlDataReader = Nothing
        Dim SwErroreLettura As Boolean
        Dim MessaggioErrore As String = ""
        Dim SQL As String = ""
        SwControlloInCaricamento_internal = True

        ' The connection string is built by the SP instance from the server and database names
        ' kept at initialisation.
        SqlConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        ' If Open fails, the command is still executed on the unopened connection and fails as
        ' well. The flag is set either way, and the message shown is from the last step that
        ' failed.
        Try
            SqlConnection.Open()
        Catch ex As Exception
            SwErroreLettura = True
            MessaggioErrore = ex.Message
        End Try
        ' The column order here is the order the reader walks with iResultColumn below. Adding,
        ' removing or moving a column means changing both places at the same position; otherwise
        ' every later field gets the wrong value or a cast error. suser_sname turns stored login
        ' SIDs into login names and returns NULL for SIDs the server cannot resolve.
        SQL = "Select SwPublic, SIDTipoPostazione, MatricolaAziendale, Prefisso, DescrizionePostazione, Ruolo,"
        SQL &= "   Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2,"
        SQL &= "   EMail, SIP, Dipartimento, SwPostazionePredefinita, suser_sname(SIDUtenteDominioAssociato),"
        SQL &= "   DataScadenzaElemento, ImmagineUtente, NotePostazione,"
        SQL &= "   SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione,"
        SQL &= "   SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        SQL &= "   AttivaAssistenza, AttivaAggiornamentoAutomatico, SIDPostazioneManager, SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
        SQL &= "   DataModifica, suser_sname(SIDOperatoreModifica), DataCreazione, suser_sname(SIDOperatoreCreazione)"
        SQL &= " from Postazioni"
        SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
        SQL &= "   and SIDPostazione = @SIDPostazione"
        SqlCommand = New SqlCommand(SQL, SqlConnection)
        SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
        SqlCommand.Parameters.AddWithValue("@SIDPostazione", SIDPostazione_internal)
        Try
            SqlDataReader = SqlCommand.ExecuteReader
        Catch ex As Exception
            SwErroreLettura = True
            MessaggioErrore = ex.Message
        End Try

        If Not SwErroreLettura Then
            Try
            With SqlDataReader
                ' Only the first row is read; any further rows are ignored.
                If .HasRows Then
                    .Read()
                    ' Index trace: SwPublic is column 0, SwPostazionePredefinita 15, the
                    ' associated login 16, ImmagineUtente 18, SIDFlag1Postazione 20,
                    ' SIDCentroCosto 26, SIDPostazioneManager 34, DataModifica 39 and the creation
                    ' login 42, which is the 43rd and last column.
                    iResultColumn = 0

                    SwPublic_internal = .GetBoolean(iResultColumn)
                    iResultColumn += 1

                    SIDTipoPostazione_internal = .GetGuid(iResultColumn)
                    iResultColumn += 1

                    ' GetString and the other typed getters throw on a NULL column. Only the three
                    ' login columns and the image have their own Try, so a NULL in any other
                    ' column leaves the method with that exception after the outer Finally closes
                    ' the reader and connection.
                    MatricolaAziendale_internal = .GetString(iResultColumn).Trim
                    iResultColumn += 1

                    Prefisso_internal = .GetString(iResultColumn).Trim
                    iResultColumn += 1

                    DescrizionePostazione_internal = .GetString(iResultColumn).Trim
                    iResultColumn += 1

                    Ruolo_internal = .GetString(iResultColumn).Trim
                    iResultColumn += 1

                    Telefono_internal = .GetString(iResultColumn).Trim
                    iResultColumn += 1

                    Telefono2_internal = .GetString(iResultColumn).Trim
                    iResultColumn += 1

                    TelefonoMobile_internal = .GetString(iResultColumn).Trim
                    iResultColumn += 1

                    TelefonoFax_internal = .GetString(iResultColumn).Trim
                    iResultColumn += 1

                    TelefonoAbitazione_internal = .GetString(iResultColumn).Trim
                    iResultColumn += 1

                    TelefonoAbitazione2_internal = .GetString(iResultColumn).Trim
                    iResultColumn += 1

                    EMail_internal = .GetString(iResultColumn).Trim
                    iResultColumn += 1

                    SIP_internal = .GetString(iResultColumn).Trim
                    iResultColumn += 1

                    Dipartimento_internal = .GetString(iResultColumn).Trim
                    iResultColumn += 1

                    SwPostazionePredefinita_internal = .GetBoolean(iResultColumn)
                    iResultColumn += 1

                    ' When suser_sname yields NULL, GetString throws here and an empty login is
                    ' stored instead.
                    Try
                        LoginUtenteDominioAssociato_internal = .GetString(iResultColumn).Trim
                    Catch ex As Exception
                        LoginUtenteDominioAssociato_internal = ""
                    End Try
                    iResultColumn += 1

                    DataScadenzaElemento_internal = .GetDateTime(iResultColumn)
                    iResultColumn += 1

                    Try
                        ' A NULL image comes back as DBNull, which cannot be assigned to Byte().
                        ' The Catch handles that error by clearing ArrayImmagineUtente_internal,
                        ' so no image from an earlier record is kept.
                        ArrayImmagineUtente_internal = .GetValue(iResultColumn)
                    Catch ex As Exception
                        ArrayImmagineUtente_internal = Nothing
                    End Try
                    iResultColumn += 1

                    ' Unlike the other text columns, this one is read without Trim, so whitespace
                    ' around the notes is kept.
                    NotePostazione_internal = .GetString(iResultColumn)
                    iResultColumn += 1

                    ' The three flags are read as SID and note pairs, in the same order as the
                    ' SELECT and as the arguments later passed to the flag sub-control.
                    SIDFlag1Postazione_internal = .GetGuid(iResultColumn)
                    iResultColumn += 1
                    NoteFlag1Postazione_internal = .GetString(iResultColumn).Trim
                    iResultColumn += 1

                    SIDFlag2Postazione_internal = .GetGuid(iResultColumn)
                    iResultColumn += 1
                    NoteFlag2Postazione_internal = .GetString(iResultColumn).Trim
                    iResultColumn += 1

                    SIDFlag3Postazione_internal = .GetGuid(iResultColumn)
                    iResultColumn += 1
                    NoteFlag3Postazione_internal = .GetString(iResultColumn).Trim
                    iResultColumn += 1

                    SIDCentroCosto_internal = .GetGuid(iResultColumn)
                    iResultColumn += 1

                    SIDCentroSubCosto_internal = .GetGuid(iResultColumn)
                    iResultColumn += 1

                    SIDCentroSubSubCosto_internal = .GetGuid(iResultColumn)
                    iResultColumn += 1

                    SIDTipoGruppoSupporto1_internal = .GetGuid(iResultColumn)
                    iResultColumn += 1

                    SIDTipoGruppoSupporto2_internal = .GetGuid(iResultColumn)
                    iResultColumn += 1

                    SIDGruppoSupporto_internal = .GetGuid(iResultColumn)
                    iResultColumn += 1

                    AttivaAssistenza_internal = .GetBoolean(iResultColumn)
                    iResultColumn += 1

                    AttivaAggiornamentoAutomatico_internal = .GetBoolean(iResultColumn)
                    iResultColumn += 1

                    SIDPostazioneManager_internal = .GetGuid(iResultColumn)
                    iResultColumn += 1

                    SIDFornitoreSupporto_internal = .GetGuid(iResultColumn)
                    iResultColumn += 1

                    SIDContratto_internal = .GetGuid(iResultColumn)
                    iResultColumn += 1

                    SIDPriorità_internal = .GetGuid(iResultColumn)
                    iResultColumn += 1

                    SIDCopertura_internal = .GetGuid(iResultColumn)
                    iResultColumn += 1

                    DataModifica_internal = .GetDateTime(iResultColumn)
                    iResultColumn += 1
                    Try
                        LoginOperatoreModifica_internal = .GetString(iResultColumn).Trim
                    Catch ex As Exception
                        ' A placeholder login is stored when the modifying operator's SID cannot
                        ' be turned into a name, so the notes sub-control still receives a
                        ' non-empty value.
                        LoginOperatoreModifica_internal = "---\---"
                    End Try
                    iResultColumn += 1

                    DataCreazione_internal = .GetDateTime(iResultColumn)
                    iResultColumn += 1
                    Try
                        LoginOperatoreCreazione_internal = .GetString(iResultColumn).Trim
                    Catch ex As Exception
                        LoginOperatoreCreazione_internal = "---\---"
                    End Try

                Else
                    ' No row for these keys: the user is told, the fields get defaults and every
                    ' sub-control is disabled. CaricaDati still passes those defaults to the
                    ' sub-controls afterwards.
                    MsgBox(My.Resources.La_postazione_selezionata_non_esiste, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    ResettaDatiControllo()
                    DisabilitaSottocontrolli()
                End If
            End With
            Finally
                ' This point is reached only when ExecuteReader returned a reader, so
                ' SqlDataReader is not Nothing here.
                SqlDataReader.Close()
                SqlConnection.Close()
            End Try
        Else
            ' Close on a connection whose Open failed does not throw, so both failure paths can
            ' call it.
            SqlConnection.Close()
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            ResettaDatiControllo()
            DisabilitaSottocontrolli()
        End If
        ' Cleared on each normal exit, including the read-error and missing-row paths.
        SwControlloInCaricamento_internal = False

    End Sub

    ''' <summary>
    ''' Defaults for a new or unreadable record. The description comes from the Nuova_postazione
    ''' resource, the type is GUID_POSTAZIONE_PREDEFINITA, lookups are GUID_SISTEMA and dates are
    ''' DATA_DUMMY. The manager alone is GUID_NULLO, and it becomes the starting selection of the
    ''' manager chooser.
    ''' </summary>
    Private Sub ResettaDatiControllo()
        SwPublic_internal = False
        SIDTipoPostazione_internal = GUID_POSTAZIONE_PREDEFINITA
        MatricolaAziendale_internal = ""
        Prefisso_internal = ""
        DescrizionePostazione_internal = My.Resources.Nuova_postazione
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
        ArrayImmagineUtente_internal = Nothing

        NotePostazione_internal = ""

        DataScadenzaElemento_internal = DATA_DUMMY

        SIDFlag1Postazione_internal = GUID_SISTEMA
        NoteFlag1Postazione_internal = ""
        SIDFlag2Postazione_internal = GUID_SISTEMA
        NoteFlag2Postazione_internal = ""
        SIDFlag3Postazione_internal = GUID_SISTEMA
        NoteFlag3Postazione_internal = ""

        SIDCentroCosto_internal = GUID_SISTEMA
        SIDCentroSubCosto_internal = GUID_SISTEMA
        SIDCentroSubSubCosto_internal = GUID_SISTEMA

        SIDTipoGruppoSupporto1_internal = GUID_SISTEMA
        SIDTipoGruppoSupporto2_internal = GUID_SISTEMA
        SIDGruppoSupporto_internal = GUID_SISTEMA

        ' For a new record, assistance and automatic update both default to on, while the two Sw
        ' flags above default to off.
        AttivaAssistenza_internal = True
        AttivaAggiornamentoAutomatico_internal = True
        SIDPostazioneManager_internal = GUID_NULLO

        SIDFornitoreSupporto_internal = GUID_SISTEMA
        SIDContratto_internal = GUID_SISTEMA
        SIDPriorità_internal = GUID_SISTEMA
        SIDCopertura_internal = GUID_SISTEMA

        DataModifica_internal = DATA_DUMMY
        LoginOperatoreModifica_internal = ""
        DataCreazione_internal = DATA_DUMMY
        LoginOperatoreCreazione_internal = ""

    End Sub

    ''' <summary>
    ''' Clears the render flag on all ten sub-controls; callers then flag only those of the visible
    ''' page.
    ''' </summary>
    Private Sub NascondiSottocontrolli()
        ControlloPostazioneDatiRentador351.ControlloDaRenderizzare = False
        ControlloGenericoSceltaPostazione350.ControlloDaRenderizzare = False
        ControlloGenericoCentriDiCosto350.ControlloDaRenderizzare = False
        ControlloGenericoSupportoInterno350.ControlloDaRenderizzare = False
        ControlloGenericoSupportoEsterno350.ControlloDaRenderizzare = False
        ControlloPostazioneFlag350.ControlloDaRenderizzare = False
        ControlloPostazionePostazioniAssistite350.ControlloDaRenderizzare = False
        ControlloPostazionePostazioniAssistenti350.ControlloDaRenderizzare = False
        ControlloPostazioneDocumenti350.ControlloDaRenderizzare = False
        ControlloOggettoGenericoNote350.ControlloDaRenderizzare = False
    End Sub

    ''' <summary>
    ''' Sets ControlloAbilitato to False on all ten sub-controls. This class never sets it back to
    ''' True, so a later successful CaricaDati on the same instance leaves them as they are.
    ''' </summary>
    Private Sub DisabilitaSottocontrolli()
        ControlloPostazioneDatiRentador351.ControlloAbilitato = False
        ControlloGenericoSceltaPostazione350.ControlloAbilitato = False
        ControlloGenericoCentriDiCosto350.ControlloAbilitato = False
        ControlloGenericoSupportoInterno350.ControlloAbilitato = False
        ControlloGenericoSupportoEsterno350.ControlloAbilitato = False
        ControlloPostazioneFlag350.ControlloAbilitato = False
        ControlloPostazionePostazioniAssistite350.ControlloAbilitato = False
        ControlloPostazionePostazioniAssistenti350.ControlloAbilitato = False
        ControlloPostazioneDocumenti350.ControlloAbilitato = False
        ControlloOggettoGenericoNote350.ControlloAbilitato = False
    End Sub

    ''' <summary>
    ''' Copies the current private field values into each of the ten sub-controls. The assistants,
    ''' assisted and documents controls receive only the connection values and the organization and
    ''' workstation keys.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolli()
        CaricaDatiSottocontrolloDatiRentador()
        CaricaDatiSottocontrolloSceltaPostazioneManager()
        CaricaDatiSottocontrolloCentriDiCosto()
        CaricaDatiSottocontrolloNote()
        CaricaDatiSottocontrolloSupportoInterno()
        CaricaDatiSottocontrolloSupportoEsterno()
        CaricaDatiSottocontrolloFlag()
        CaricaDatiSottocontrolloPostazioniAssistite()
        CaricaDatiSottocontrolloPostazioniAssistenti()
        CaridaDatiSottocontrolloDocumenti()
    End Sub

    Private Sub CaricaDatiSottocontrolloDatiRentador()
        ' The general page receives all the identity and contact values plus
        ' AttivaAggiornamentoAutomatico, which the save later reads back from this same
        ' sub-control.
        ControlloPostazioneDatiRentador351.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, AttivaAggiornamentoAutomatico_internal, SwPublic_internal, SIDTipoPostazione_internal, Prefisso_internal, DescrizionePostazione_internal, Ruolo_internal, MatricolaAziendale_internal, SwPostazionePredefinita_internal, LoginUtenteDominioAssociato_internal, DataScadenzaElemento_internal, ArrayImmagineUtente_internal, EMail_internal, SIP_internal, Telefono_internal, Telefono2_internal, TelefonoMobile_internal, TelefonoFax_internal, TelefonoAbitazione_internal, TelefonoAbitazione2_internal, Dipartimento_internal)
    End Sub

    Private Sub CaricaDatiSottocontrolloSceltaPostazioneManager()
        ' The manager is picked through the generic postazione chooser, captioned with the Manager
        ' resource, starting from SIDPostazioneManager_internal.
        ControlloGenericoSceltaPostazione350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, My.Resources.Manager, SIDPostazioneManager_internal)
    End Sub

    Private Sub CaricaDatiSottocontrolloCentriDiCosto()
        ControlloGenericoCentriDiCosto350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDCentroCosto_internal, SIDCentroSubCosto_internal, SIDCentroSubSubCosto_internal)
    End Sub

    Private Sub CaricaDatiSottocontrolloNote()
        ' Besides the notes, this sub-control receives the audit dates and logins read with the
        ' row.
        ControlloOggettoGenericoNote350.CaricaDati(NotePostazione_internal, DataModifica_internal, LoginOperatoreModifica_internal, DataCreazione_internal, LoginOperatoreCreazione_internal)
    End Sub

    Private Sub CaricaDatiSottocontrolloSupportoInterno()
        ' AttivaAssistenza goes with the internal support groups, and the save reads it back from
        ' this sub-control.
        ControlloGenericoSupportoInterno350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, AttivaAssistenza_internal, SIDTipoGruppoSupporto1_internal, SIDTipoGruppoSupporto2_internal, SIDGruppoSupporto_internal)
    End Sub

    Private Sub CaricaDatiSottocontrolloSupportoEsterno()
        ControlloGenericoSupportoEsterno350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDFornitoreSupporto_internal, SIDContratto_internal, SIDPriorità_internal, SIDCopertura_internal)
    End Sub

    Private Sub CaricaDatiSottocontrolloFlag()
        ControlloPostazioneFlag350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDFlag1Postazione_internal, NoteFlag1Postazione_internal, SIDFlag2Postazione_internal, NoteFlag2Postazione_internal, SIDFlag3Postazione_internal, NoteFlag3Postazione_internal)
    End Sub

    Private Sub CaricaDatiSottocontrolloPostazioniAssistite()
        ' These three lists get only the connection values and the two keys, so they reflect the
        ' workstation as stored, not the private fields.
        ControlloPostazionePostazioniAssistite350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDPostazione_internal)
    End Sub

    Private Sub CaricaDatiSottocontrolloPostazioniAssistenti()
        ControlloPostazionePostazioniAssistenti350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDPostazione_internal)
    End Sub

    Private Sub CaridaDatiSottocontrolloDocumenti()
        ControlloPostazioneDocumenti350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDPostazione_internal)
    End Sub
#End Region

#Region "===================================================================================== Metodi pubblici."
    ''' <summary>
    ''' Entry point; call it before saving, printing or showing changes. It stores all seven keys,
    ''' then either shows defaults for a new record or reads the stored row, and finally fills the
    ''' sub-controls. Calling it again on the same instance reloads everything for the new keys,
    ''' while the connection values stay those of the first call.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDSito As Guid, ByVal SIDBuilding As Guid, ByVal SIDPiano As Guid, ByVal SIDRoom As Guid, ByVal SIDPostazione As Guid)
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDArea_internal = SIDArea
        SIDSito_internal = SIDSito
        SIDBuilding_internal = SIDBuilding
        SIDPiano_internal = SIDPiano
        SIDRoom_internal = SIDRoom
        SIDPostazione_internal = SIDPostazione

        ' A GUID_NULLO SID means a new record. The loading flag is held across both the reset and
        ' the sub-control filling, so none of it raises ValoriModificati.
        If SIDPostazione_internal = GUID_NULLO Then
            SwControlloInCaricamento_internal = True
            ResettaDatiControllo()
            CaricaDatiSottocontrolli()
            SwControlloInCaricamento_internal = False
        Else
            ' CaricaDatiControllo manages the loading flag itself and falls back to defaults on
            ' any handled failure before the sub-controls are filled.
            CaricaDatiControllo()
            CaricaDatiSottocontrolli()
        End If


    End Sub

    Public Sub SetFocusIniziale()
        ControlloPostazioneDatiRentador351.SetFocusIniziale()
    End Sub

    ''' <summary>
    ''' Saves using the values read from the sub-controls at call time, not the private fields, so
    ''' the user's edits are what is sent and the fields keep the loaded values. Most text values
    ''' are trimmed; TelefonoFax and TelefonoAbitazione are passed as they are. Returns True and
    ''' raises ValoriSalvati when ErroreProcedura is False; otherwise shows DescrizioneErrore and
    ''' returns False.
    ''' </summary>
    Public Function SPPostazioneCreaOModifica() As Boolean
        Dim docXML As XElement
        Dim MemoryStream As MemoryStream

        ' An empty CustomValues element is passed as the XML argument.
        docXML = New XElement("CustomValues")
        MemoryStream = New MemoryStream
        ' The current picture is written into the stream in the format given by its own RawFormat,
        ' and its bytes are sent as the user image.
        ControlloPostazioneDatiRentador351.ImmagineUtente.Save(MemoryStream, ControlloPostazioneDatiRentador351.ImmagineUtente.RawFormat)
        LogiXSP_internal.SPPostazioneCreaOModifica(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal, ControlloPostazioneDatiRentador351.SwPublic, False, ControlloPostazioneDatiRentador351.SIDTipoPostazioneSelezionato, ControlloPostazioneDatiRentador351.MatricolaAziendale.Trim, ControlloPostazioneDatiRentador351.Prefisso.Trim, ControlloPostazioneDatiRentador351.DescrizionePostazione.Trim, ControlloPostazioneDatiRentador351.Ruolo.Trim, ControlloPostazioneDatiRentador351.SwPostazionePredefinita, ControlloPostazioneDatiRentador351.LoginUtenteDominioAssociato.Trim, MemoryStream.ToArray, ControlloPostazioneDatiRentador351.Telefono.Trim, ControlloPostazioneDatiRentador351.Telefono2.Trim, ControlloPostazioneDatiRentador351.TelefonoMobile.Trim, ControlloPostazioneDatiRentador351.TelefonoFax, ControlloPostazioneDatiRentador351.TelefonoAbitazione, ControlloPostazioneDatiRentador351.TelefonoAbitazione2.Trim, ControlloPostazioneDatiRentador351.eMail.Trim, ControlloPostazioneDatiRentador351.SIP.Trim, ControlloPostazioneDatiRentador351.Dipartimento.Trim, ControlloGenericoCentriDiCosto350.SIDCentroCostoSelezionato, ControlloGenericoCentriDiCosto350.SIDCentroSubCostoSelezionato, ControlloGenericoCentriDiCosto350.SIDCentroSubSubCostoSelezionato, ControlloGenericoSupportoInterno350.AttivaAssistenza, ControlloPostazioneDatiRentador351.AttivaAggiornamentoAutomatico, ControlloGenericoSceltaPostazione350.SIDPostazioneSelezionato, ControlloGenericoSupportoEsterno350.SIDFornitore, ControlloGenericoSupportoEsterno350.SIDContratto, ControlloGenericoSupportoEsterno350.SIDPriorità, ControlloGenericoSupportoEsterno350.SIDCopertura, ControlloGenericoSupportoInterno350.SIDTipoGruppoSupporto1, ControlloGenericoSupportoInterno350.SIDTipoGruppoSupporto2, ControlloGenericoSupportoInterno350.SIDGruppoSupporto, ControlloPostazioneFlag350.SIDFlag1PostazioneSelezionato, ControlloPostazioneFlag350.NoteFlag1Postazione.Trim, ControlloPostazioneFlag350.SIDFlag2PostazioneSelezionato, ControlloPostazioneFlag350.NoteFlag2Postazione.Trim, ControlloPostazioneFlag350.SIDFlag3PostazioneSelezionato, ControlloPostazioneFlag350.NoteFlag3Postazione.Trim, ControlloOggettoGenericoNote350.Note.Trim, ControlloPostazioneDatiRentador351.DataScadenzaElemento, docXML)
        If Not LogiXSP_internal.ErroreProcedura Then
            RaiseEvent ValoriSalvati()
        Else
            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Return Not LogiXSP_internal.ErroreProcedura
    End Function

    ''' <summary>
    ''' First asks for a print module through FormSceltaModuloStampa350, starting with
    ''' SIDModuloStampa set to the organization SID and no parameter. The preview opens only when
    ''' that dialog returns True, using the same three variables for this organization and
    ''' workstation.
    ''' </summary>
    Public Sub StampaSchedaPostazione()
        Dim oFormSceltaModuloStampa As New FormSceltaModuloStampa350
        Dim oFormAnteprimaDiStampa As FormAnteprimaDiStampa
        Dim SIDModuloStampa As Guid = GUID_NULLO
        Dim SIDParametroStampa As Guid = GUID_NULLO
        Dim NomeReport As String = ""

        ' These assignments replace the initial values above before the selection dialog receives
        ' them.
        SIDModuloStampa = SIDOrganizzazione_internal
        SIDParametroStampa = GUID_NULLO
        If oFormSceltaModuloStampa.ShowDialogConDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDModuloStampa, SIDParametroStampa, NomeReport, TipoModulo.MODULO_STAMPA_POSTAZIONE) Then
            oFormAnteprimaDiStampa = New FormAnteprimaDiStampa
            oFormAnteprimaDiStampa.ShowDialogConDatiPerModuloPostazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, New Version(3, 5, 0), SIDModuloStampa, SIDParametroStampa, NomeReport, SIDOrganizzazione_internal, SIDPostazione)
        End If

    End Sub

    ''' <summary>
    ''' Opens the change log for the current organization and workstation keys as they stood after
    ''' the last CaricaDati.
    ''' </summary>
    Public Sub MostraElencoModifiche()
        Dim oFormLogModifiche As New FormLogModifiche
        oFormLogModifiche.ShowDialogConDatiModifichePostazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDPostazione_internal)
    End Sub

    ''' <summary>
    ''' Sets the captions, then gives the ten sub-controls consecutive tab indices right after the
    ''' parent's. Example: a parent with TabIndex 4 gives DatiRentador 5, the manager chooser 6 and
    ''' so on, up to the documents control at 14.
    ''' </summary>
    Private Sub ControlloPostazione350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim TabIndex As Integer
        GlobalizzaControlli()

        ' Parent must already be set when Load fires, because its TabIndex is read here.
        TabIndex = Parent.TabIndex + 1

        ControlloPostazioneDatiRentador351.TabIndex = TabIndex
        TabIndex += 1

        ControlloGenericoSceltaPostazione350.TabIndex = TabIndex
        TabIndex += 1

        ControlloGenericoCentriDiCosto350.TabIndex = TabIndex
        TabIndex += 1

        ControlloOggettoGenericoNote350.TabIndex = TabIndex
        TabIndex += 1

        ControlloGenericoSupportoInterno350.TabIndex = TabIndex
        TabIndex += 1

        ControlloGenericoSupportoEsterno350.TabIndex = TabIndex
        TabIndex += 1

        ControlloPostazioneFlag350.TabIndex = TabIndex
        TabIndex += 1

        ControlloPostazionePostazioniAssistenti350.TabIndex = TabIndex
        TabIndex += 1

        ControlloPostazionePostazioniAssistite350.TabIndex = TabIndex
        TabIndex += 1

        ControlloPostazioneDocumenti350.TabIndex = TabIndex
    End Sub

    ''' <summary>
    ''' The SID properties return what the last CaricaDati stored, never values from the
    ''' sub-controls.
    ''' </summary>
    Public ReadOnly Property SIDOrganizzazione() As Guid
        Get
            Return SIDOrganizzazione_internal
        End Get
    End Property

    Public ReadOnly Property SIDArea() As Guid
        Get
            Return SIDArea_internal
        End Get
    End Property

    Public ReadOnly Property SIDSito() As Guid
        Get
            Return SIDSito_internal
        End Get
    End Property

    Public ReadOnly Property SIDBuilding() As Guid
        Get
            Return SIDBuilding_internal
        End Get
    End Property

    Public ReadOnly Property SIDPiano() As Guid
        Get
            Return SIDPiano_internal
        End Get
    End Property

    Public ReadOnly Property SIDRoom() As Guid
        Get
            Return SIDRoom_internal
        End Get
    End Property

    Public ReadOnly Property SIDPostazione() As Guid
        Get
            Return SIDPostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' These return live values from the general sub-control, so they reflect unsaved edits and can
    ''' differ from the database until SPPostazioneCreaOModifica succeeds.
    ''' </summary>
    Public ReadOnly Property Prefisso() As String
        Get
            Return ControlloPostazioneDatiRentador351.Prefisso
        End Get
    End Property

    Public ReadOnly Property DescrizionePostazione() As String
        Get
            Return ControlloPostazioneDatiRentador351.DescrizionePostazione
        End Get
    End Property

    Public ReadOnly Property Ruolo() As String
        Get
            Return ControlloPostazioneDatiRentador351.Ruolo
        End Get
    End Property

    ''' <summary>
    ''' Returns the type currently chosen in the sub-control, not SIDTipoPostazione_internal.
    ''' </summary>
    Public ReadOnly Property SIDTipoPostazione() As Guid
        Get
            Return ControlloPostazioneDatiRentador351.SIDTipoPostazioneSelezionato
        End Get
    End Property

    Public ReadOnly Property MatricolaAziendale() As String
        Get
            Return ControlloPostazioneDatiRentador351.MatricolaAziendale
        End Get
    End Property

    Public ReadOnly Property SwPostazionePredefinita() As Boolean
        Get
            Return ControlloPostazioneDatiRentador351.SwPostazionePredefinita
        End Get
    End Property

    Public ReadOnly Property DataScadenzaElemento() As DateTime
        Get
            Return ControlloPostazioneDatiRentador351.DataScadenzaElemento
        End Get
    End Property
#End Region

#Region "===================================================================================== Eventi dei sottocontrolli."

    Private Sub ControlloPostazioneDatiRentador351_Load(sender As Object, e As EventArgs) Handles ControlloPostazioneDatiRentador351.Load

    End Sub

    ''' <summary>
    ''' Seven handlers follow this pattern: each forwards a sub-control's change only when no load
    ''' is in progress.
    ''' </summary>
    Private Sub ControlloPostazioneDatiRentador351_ValoriModificati() Handles ControlloPostazioneDatiRentador351.ValoriModificati
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub ControlloGenericoSceltaPostazione350_ValoriModificati() Handles ControlloGenericoSceltaPostazione350.ValoriModificati
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub ControlloGenericoCentriDiCosto350_ValoriModificati() Handles ControlloGenericoCentriDiCosto350.ValoriModificati
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub ControlloGenericoSupportoInterno350_ValoriModificati() Handles ControlloGenericoSupportoInterno350.ValoriModificati
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If
    End Sub


    Private Sub ControlloGenericoSupportoEsterno350_ValoriModificati() Handles ControlloGenericoSupportoEsterno350.ValoriModificati
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub ControlloPostazioneFlag350_ValoriModificati() Handles ControlloPostazioneFlag350.ValoriModificati
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub ControlloOggettoGenericoNote350_ValoriModificati() Handles ControlloOggettoGenericoNote350.ValoriModificati
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    ''' <summary>
    ''' Both delegation lists forward their requested SID through the same event, so a listener
    ''' cannot tell which list it came from.
    ''' </summary>
    Private Sub ControlloPostazionePostazioniAssistenti350_RichiestaModificaPuntatoreOggetto(ByVal SIDOggetto As Guid) Handles ControlloPostazionePostazioniAssistenti350.RichiestaModificaPuntatoreOggetto
        RaiseEvent RichiestaModificaPuntatorePostazione(SIDOggetto)
    End Sub

    ''' <summary>
    ''' Same forwarding as the assistants list, for the assisted list.
    ''' </summary>
    Private Sub ControlloPostazionePostazioniAssistite350_RichiestaModificaPuntatoreOggetto(ByVal SIDOggetto As Guid) Handles ControlloPostazionePostazioniAssistite350.RichiestaModificaPuntatoreOggetto
        RaiseEvent RichiestaModificaPuntatorePostazione(SIDOggetto)
    End Sub
#End Region


    Private Sub ControlloGenericoSupportoInterno350_Load(sender As Object, e As EventArgs) Handles ControlloGenericoSupportoInterno350.Load

    End Sub

    Private Sub ControlloPostazione351_AutoSizeChanged(sender As Object, e As EventArgs) Handles Me.AutoSizeChanged

    End Sub
End Class
