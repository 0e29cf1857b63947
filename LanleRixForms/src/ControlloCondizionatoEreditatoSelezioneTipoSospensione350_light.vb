' Fills an image combo box with the suspension types that the TipiSospensione table holds for one
' organization, and reports which one is selected. Each CaricaDati variant stores connection
' settings, the organization, the problem types (passed in, or read from the ticket by
' CaricaDatiChiamata) and an initial suspension SID. It then raises
' SwControlloMaiRenderizzato_inherited and empties the combo. Renderizza later queries the
' database through CaricaControlli_Livello1, and preselects either the stored initial SID (first
' render) or the current choice (later renders). ModificaTipoProblemaInChiamataCorrente swaps the
' problem types and runs a separate query to check that at least one suspension type is still
' authorized.
Imports System.Windows.Forms
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Public Class ControlloCondizionatoEreditatoSelezioneTipoSospensione350_light

#Region " VARIABILI E COSTANTI PROTETTE "
#End Region

#Region " VARIABILI E COSTANTI PRIVATE "

    ''' <summary>
    ''' SID preselected by the first Renderizza after a load. It starts at GUID_NULLO and is set by
    ''' every CaricaDati variant (for CaricaDatiConChiamata, only when CaricaDatiChiamata reads a
    ''' row) and by ModificaTipoProblemaInChiamataCorrente.
    ''' </summary>
    Private SIDSospensioneSelezionatoIniziale_internal As Guid = GUID_NULLO

    Private TipoOggetto_internal As TipoOggettoChiamata

    Private SIDOggetto_internal As Guid
    ''' <summary>
    ''' Set True the first time ControllaSIDSospensioneAutorizzatoPerNuovoTipoProblema finds no
    ''' usable type. Nothing in this class resets it, so that warning is shown at most once for the
    ''' life of the control.
    ''' </summary>
    Private SwStoppaMessaggiDiErroreSuccessivi_internal As Boolean = False

#End Region

#Region " METODI PUBBLICI "
    ''' <summary>
    ''' Stores state and empties the combo without touching the database; the list is filled only by
    ''' Renderizza. No problem types are set here, so the list query filters by authorization only
    ''' if SIDTipoProblema1_inherited already differs from GUID_NULLO.
    ''' </summary>
    Public Sub CaricaDati(ByVal TipoConfigurazioneControllo As TipoConfigurazioneControllo, ByVal SwMostraMessaggiErrore As Boolean, ByVal SwConsentiComboBoxVuoti As Boolean, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDSospensioneSelezionatoIniziale As Guid)
        InizializzaControllo(TipoConfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)
        ' While this flag is True, SIDSospensioneSelezionato returns the stored initial SID, and
        ' the next Renderizza preselects it instead of the combo's current item.
        SwControlloMaiRenderizzato_inherited = True
        SIDOrganizzazione_inherited = SIDOrganizzazione
        Me.SIDSospensioneSelezionatoIniziale_internal = SIDSospensioneSelezionatoIniziale
        SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti
        ' The clearing runs with the loading flag raised, so SelectedIndexChanged does not mark
        ' the control as modified.
        ResettaImageComboBox()
    End Sub

    ''' <summary>
    ''' Same flow as CaricaDati, but it also stores the three problem types that feed the
    ''' authorization column of the list query, and the flags that decide which unauthorized types
    ''' appear.
    ''' </summary>
    Public Sub CaricaDatiConTipoProblema(ByVal TipoconfigurazioneControllo As TipoConfigurazioneControllo, ByVal SwMostraMessaggiErrore As Boolean, ByVal SwMostraElementiNonAutorizzati As Boolean, ByVal SwMostraSoloElementiNonAutorizzatiNecessari As Boolean, ByVal SwConsentiComboBoxVuoti As Boolean, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByVal SIDSospensioneSelezionatoIniziale As Guid)


        InizializzaControllo(TipoconfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)
        SwControlloMaiRenderizzato_inherited = True
        SIDOrganizzazione_inherited = SIDOrganizzazione

        SIDTipoProblema1_inherited = SIDTipoProblema1
        SIDTipoProblema2_inherited = SIDTipoProblema2
        SIDTipoProblema3_inherited = SIDTipoProblema3

        Me.SIDSospensioneSelezionatoIniziale_internal = SIDSospensioneSelezionatoIniziale

        SwMostraElementiNonAutorizzati_inherited = SwMostraElementiNonAutorizzati
        ' Showing only the necessary unauthorized items has meaning only when unauthorized items
        ' are shown at all. The second flag is therefore forced False otherwise: (False, True) is
        ' stored as (False, False).
        If SwMostraElementiNonAutorizzati_inherited = True Then
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = SwMostraSoloElementiNonAutorizzatiNecessari

        Else
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False
        End If

        SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti
        ResettaImageComboBox()
    End Sub
    ''' <summary>
    ''' Ticket variant: the problem types and the current suspension are read from the ticket that
    ''' is identified by organization, call type, year and number, and that suspension becomes the
    ''' initial selection.
    ''' </summary>
    Public Sub CaricaDatiConChiamata(ByVal TipoConfigurazioneControllo As TipoConfigurazioneControllo, ByVal SwMostraMessaggiErrore As Boolean, ByVal SwMostraElementiNonAutorizzati As Boolean, ByVal SwMostraSoloElementiNonAutorizzatiNecessari As Boolean, ByVal SwConsentiComboBoxVuoti As Boolean, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer)
        InizializzaControllo(TipoConfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)
        SwControlloMaiRenderizzato_inherited = True
        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDTipoChiamata_inherited = SIDTipoChiamata
        AnnoRiferimento_inherited = AnnoRiferimento
        NumeroChiamata_inherited = NumeroChiamata
        ' Must run after the four key fields above are stored, because its queries read them. If
        ' no row is returned or every query fails, the problem types and the initial SID keep
        ' their earlier values.
        CaricaDatiChiamata()
        SwMostraElementiNonAutorizzati_inherited = SwMostraElementiNonAutorizzati
        If SwMostraElementiNonAutorizzati_inherited = True Then
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = SwMostraSoloElementiNonAutorizzatiNecessari

        Else
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False
        End If

        SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti
        ResettaImageComboBox()
    End Sub

    ''' <summary>
    ''' Used when the ticket's problem types change. The current choice is kept as the initial SID,
    ''' and only when no suspension type stays usable is the control marked as modified and the
    ''' combo emptied. In either case, the next Renderizza rebuilds the list from the initial SID.
    ''' </summary>
    Public Sub ModificaTipoProblemaInChiamataCorrente(ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)


        SIDTipoProblema1_inherited = SIDTipoProblema1
        SIDTipoProblema2_inherited = SIDTipoProblema2
        SIDTipoProblema3_inherited = SIDTipoProblema3
        ' The current choice becomes the initial SID. Setting the flag makes SIDSospensioneSelezionato
        ' return it, and makes the next Renderizza preselect it.
        Me.SIDSospensioneSelezionatoIniziale_internal = SIDSospensioneSelezionato
        SwControlloMaiRenderizzato_inherited = True

        ' True allows the warning, but SwStoppaMessaggiDiErroreSuccessivi_internal still limits it
        ' to one showing per control.
        If ControllaSIDSospensioneAutorizzatoPerNuovoTipoProblema(True) = False Then
            SwControlloModificatoMaNonSalvato_inherited = True
            ResettaImageComboBox()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Makes the combo the first tab stop (index 0) when the control loads.
    ''' </summary>
    Private Sub ControlloCondizionatoEreditatoChiusura350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim IndiceControlloCorrente As Integer = 0

        GlobalizzaControlli()
        'inizio controlli controlli
        IndiceControlloCorrente = 0
        ImageComboBoxTipiSospensione.TabIndex = IndiceControlloCorrente
        'fine oggetti di controllo
    End Sub


#Region " EVENTI PRIVATI "

    Private Sub ImageComboTipiSospensione_Load(ByVal sender As Object, ByVal e As EventArgs) Handles ImageComboBoxTipiSospensione.Load

    End Sub

    ''' <summary>
    ''' Selections set programmatically while SwControlloInCaricamento_inherited is True, during
    ''' clearing or filling, are ignored. Only later changes mark the control modified and call
    ''' EseguiEventoClasseBaseValoriModificati.
    ''' </summary>
    Private Sub ImageComboTipiSospensione_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ImageComboBoxTipiSospensione.SelectedIndexChanged
        If SwControlloInCaricamento_inherited = False Then
            SwControlloModificatoMaNonSalvato_inherited = True
            EseguiEventoClasseBaseValoriModificati()
        End If

    End Sub

#End Region

#Region " METODI PRIVATI "

    Private Sub GlobalizzaControlli()

    End Sub

    Private Sub ResettaImageComboBox()
        SwControlloInCaricamento_inherited = True
        ImageComboBoxTipiSospensione.Items.Clear()
        SwControlloInCaricamento_inherited = False
    End Sub

    ''' <summary>
    ''' Fills the list and applies the enablement rules under the loading flag, so the selection
    ''' made while filling does not count as a change. ControllaVisualizzazioneControllo must come
    ''' after filling, because the ENABLED case depends on the item count.
    ''' </summary>
    Private Sub CaricaControlli_Livello1(ByVal SIDSospensioneIniziale As Guid)
        SwControlloInCaricamento_inherited = True
        Call CaricaImageComboBoxTipiSospensione(SIDSospensioneIniziale)
        ControllaValorizzazioneControllo()
        ControllaVisualizzazioneControllo()
        SwControlloInCaricamento_inherited = False
    End Sub

    ''' <summary>
    ''' Adds one item per suspension type of the organization, sorted by description and excluding
    ''' GUID_SOSPENSIONE_AMMINISTRATIVA and GUID_SOSPENSIONE_PER_RIAPERTURA_TICKET. Authorized rows
    ''' get the normal icon. Unauthorized rows appear only as the show flags allow, with the
    ''' forbidden icon and the NON_AUTORIZZATO suffix. The item whose SID equals the argument is
    ''' selected.
    ''' </summary>
    Private Sub CaricaImageComboBoxTipiSospensione(ByVal SIDTipoSospensioneDaSelezionare As Guid)
        Dim Conn As SqlConnection

        Dim CMD As SqlCommand
        Dim RS As SqlDataReader = Nothing


        Dim SommarioAzione As String = ""

        Dim ConErrore As Boolean = False
        Dim StringaErrore As String = ""
        Dim StringaMessaggio As String = ""

        Dim SIDSospensioneCorrente As Guid
        Dim DescrizioneSospensioneCorrente As String = ""
        Dim OggettoSospensione As OggettoSospensione
        ' Stays -1 when the target SID is not among the items actually added; the selection step
        ' after the loop then picks a fallback.
        Dim IndexSospensioneSelezionata As Integer = -1
        ' Counts only the rows that are added, so it matches the combo index. Example: A
        ' authorized, B unauthorized and hidden, C authorized and the target gives C the index 1.
        Dim IndexSospensioneCorrente As Integer = 0
        ' Set True as soon as any item is added; the selection step below runs only when it is
        ' True.
        Dim NessunTipoSospensioneCaricato As Boolean = False

        Conn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            ' A failed open sets ConErrore and skips all list work, so the combo keeps its earlier
            ' contents; the error appears only if SwMostraMessaggiErrore_inherited is True.
            Conn.Open()
        Catch ex As Exception
            ConErrore = True
            StringaErrore = ex.Message
        End Try
        Dim CampoCorrente As Integer
        If ConErrore = False Then
            ImageComboBoxTipiSospensione.Clear()
            ' The final enabled state is set afterwards by ControllaVisualizzazioneControllo.
            ImageComboBoxTipiSospensione.Enabled = True
            SommarioAzione = "Select SIDSospensione, DescrizioneSospensione,"
            ' The third column is the authorization bit. It comes from
            ' dbo.FNTipoProblemaTipoSospensioneAutorizzato only when a first problem type is set;
            ' otherwise it is a constant 1, so every row counts as authorized. The second and
            ' third problem types are passed as they are.
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                SommarioAzione += "   dbo.FNTipoProblemaTipoSospensioneAutorizzato('" & SIDOrganizzazione_inherited.ToString & "',"
                SommarioAzione += "         '" & SIDTipoProblema1_inherited.ToString & "',"
                SommarioAzione += "         '" & SIDTipoProblema2_inherited.ToString & "',"
                SommarioAzione += "         '" & SIDTipoProblema3_inherited.ToString & "',"
                SommarioAzione += "         SIDSospensione)"

            Else
                SommarioAzione += "   cast(1 as bit)"
            End If

            SommarioAzione += " from TipiSospensione"
            SommarioAzione += " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            SommarioAzione += "   and SIDSospensione <> '" & GUID_SOSPENSIONE_AMMINISTRATIVA.ToString & "'"
            SommarioAzione += "   and SIDSospensione <> '" & GUID_SOSPENSIONE_PER_RIAPERTURA_TICKET.ToString & "'"
            SommarioAzione += " order by DescrizioneSospensione"

            ConErrore = False
            CMD = New SqlCommand(SommarioAzione, Conn)
            Try
                RS = CMD.ExecuteReader
            Catch ex As Exception
                ConErrore = True
                StringaErrore = ex.Message
            End Try

            If ConErrore = False Then
                With RS
                    If .HasRows = True Then
                        Do While .Read
                            CampoCorrente = 0
                            ' The column positions follow the SELECT: 0 is the SID, 1 the
                            ' description, 2 the authorization bit.
                            SIDSospensioneCorrente = .GetGuid(CampoCorrente)
                            CampoCorrente += 1
                            DescrizioneSospensioneCorrente = .GetString(CampoCorrente).Trim
                            CampoCorrente += 1
                            If .GetBoolean(CampoCorrente) = True Then


                                NessunTipoSospensioneCaricato = True
                                OggettoSospensione = New OggettoSospensione(SIDSospensioneCorrente, DescrizioneSospensioneCorrente)
                                Dim OggettoComboBox As New LanleRix.ImageControls.ImageControlItem()
                                OggettoComboBox.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_SOSPENSIONE))
                                OggettoComboBox.Text = DescrizioneSospensioneCorrente
                                OggettoComboBox.Tag = OggettoSospensione
                                ImageComboBoxTipiSospensione.AddItem(OggettoComboBox)
                                If SIDSospensioneCorrente = SIDTipoSospensioneDaSelezionare Then
                                    IndexSospensioneSelezionata = IndexSospensioneCorrente
                                End If
                                IndexSospensioneCorrente += 1

                            Else
                                ' An unauthorized row is shown when the show flag is True and
                                ' either the only-necessary flag is False or the row is the one to
                                ' select. With (True, True), only an unauthorized type that is
                                ' already chosen stays visible; with (False, any), all are hidden.
                                If SwMostraElementiNonAutorizzati_inherited = True AndAlso (SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False Or (SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True And SIDSospensioneCorrente = SIDTipoSospensioneDaSelezionare)) Then
                                    NessunTipoSospensioneCaricato = True
                                    OggettoSospensione = New OggettoSospensione(SIDSospensioneCorrente, DescrizioneSospensioneCorrente)
                                    Dim OggettoComboBox As New LanleRix.ImageControls.ImageControlItem()
                                    OggettoComboBox.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_SOSPENSIONE_VIETATA))
                                    OggettoComboBox.Text = DescrizioneSospensioneCorrente + " (" + My.Resources.NON_AUTORIZZATO.ToLower + ")"
                                    OggettoComboBox.Tag = OggettoSospensione
                                    ImageComboBoxTipiSospensione.AddItem(OggettoComboBox)
                                    If SIDSospensioneCorrente = SIDTipoSospensioneDaSelezionare Then
                                        IndexSospensioneSelezionata = IndexSospensioneCorrente
                                    End If
                                    IndexSospensioneCorrente += 1
                                End If
                            End If

                        Loop
                    End If
                    .Close()
                End With
            Else
                ' A query failure leaves a single ACCESSO_NEGATO item, with the forbidden icon and
                ' no Tag, and selects it.
                Dim OggettoComboBox As New LanleRix.ImageControls.ImageControlItem()
                OggettoComboBox.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_SOSPENSIONE_VIETATA))
                OggettoComboBox.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiSospensione.AddItem(OggettoComboBox)
                ImageComboBoxTipiSospensione.SelectedIndex = 0
            End If

            Conn.Close()
        End If


        If ConErrore = True Then
            If SwMostraMessaggiErrore_inherited = True Then
                ' StringaErrore holds the message of whichever open or execute call threw.
                MsgBox(StringaErrore, vbOKOnly + vbCritical, My.Resources.Attenzione)
            End If
        Else
            ' Selects the target's index if it was added; otherwise no item (-1) when empty combos
            ' are allowed, else the first item.
            If NessunTipoSospensioneCaricato = True Then
                If IndexSospensioneSelezionata > -1 Then
                    ImageComboBoxTipiSospensione.SelectedIndex = IndexSospensioneSelezionata
                Else
                    If SwConsentiComboBoxVuoti_inherited = True Then
                        ImageComboBoxTipiSospensione.SelectedIndex = -1
                    Else

                        ImageComboBoxTipiSospensione.SelectedIndex = 0
                    End If
                End If
            Else
                ' With no items at all, the warning is considered only when a problem type
                ' filtered the list. SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited
                ' is set even when messages are off, so it also suppresses later attempts.
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    If SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = False Then
                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                        If SwMostraMessaggiErrore_inherited = True Then
                            MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_sospensione_utilizzabili_per_la_sospensione_del_ticket, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                End If
            End If

        End If


    End Sub

    ''' <summary>
    ''' Reads the same columns from StoricoChiamate, then from VWListOfTicketsAssignedToMyGroups,
    ''' then from VWListOfTicketsAssignedToMe. A source is tried only if executing the previous one
    ''' threw; an empty result does not trigger the next source. Failures show no message.
    ''' </summary>
    Private Sub CaricaDatiChiamata()
        Dim Conn As SqlConnection
        Dim CMD As SqlCommand
        Dim RS As SqlDataReader = Nothing
        Dim ConErrore As Boolean = False
        Dim StringaErrore As String = ""
        Dim SommarioAzione As String = ""
        Dim SommarioAzione2 As String = ""
        Dim SommarioAzione3 As String = ""
        Conn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Conn.Open()
        Catch ex As Exception
            ConErrore = True
            StringaErrore = ex.Message
        End Try
        Dim CampoCorrente As Integer
        If ConErrore = False Then
            SommarioAzione = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDSospensione"
            SommarioAzione += " from StoricoChiamate"
            SommarioAzione += " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            SommarioAzione += "   and SIDTipoChiamata = '" & SIDTipoChiamata_inherited.ToString & "'"
            SommarioAzione += "   and AnnoRiferimento = " & AnnoRiferimento_inherited.ToString
            SommarioAzione += "   and NumeroChiamata = " & NumeroChiamata_inherited.ToString

            SommarioAzione2 = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDSospensione"
            SommarioAzione2 += " from VWListOfTicketsAssignedToMyGroups"
            SommarioAzione2 += " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            SommarioAzione2 += "   and SIDTipoChiamata = '" & SIDTipoChiamata_inherited.ToString & "'"
            SommarioAzione2 += "   and AnnoRiferimento = " & AnnoRiferimento_inherited.ToString
            SommarioAzione2 += "   and NumeroChiamata = " & NumeroChiamata_inherited.ToString

            SommarioAzione3 = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDSospensione"
            SommarioAzione3 += " from VWListOfTicketsAssignedToMe"
            SommarioAzione3 += " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            SommarioAzione3 += "   and SIDTipoChiamata = '" & SIDTipoChiamata_inherited.ToString & "'"
            SommarioAzione3 += "   and AnnoRiferimento = " & AnnoRiferimento_inherited.ToString
            SommarioAzione3 += "   and NumeroChiamata = " & NumeroChiamata_inherited.ToString

            ConErrore = False
            CMD = New SqlCommand(SommarioAzione, Conn)
            Try
                RS = CMD.ExecuteReader
            Catch ex As Exception
                ConErrore = True
                StringaErrore = ex.Message
            End Try
            If ConErrore = True Then
                ConErrore = False
                CMD = New SqlCommand(SommarioAzione2, Conn)
                Try
                    RS = CMD.ExecuteReader
                Catch ex As Exception
                    ConErrore = True
                    StringaErrore = ex.Message
                End Try

                If ConErrore = True Then
                    ConErrore = False
                    CMD = New SqlCommand(SommarioAzione3, Conn)
                    Try
                        RS = CMD.ExecuteReader
                    Catch ex As Exception
                        ConErrore = True
                        StringaErrore = ex.Message
                    End Try
                End If
            End If
            If ConErrore = False Then
                With RS
                    If .HasRows = True Then
                        ' Only the first row is read. Its problem types and suspension feed the
                        ' list query and the first Renderizza.
                        .Read()
                        CampoCorrente = 0
                        SIDTipoProblema1_inherited = .GetGuid(CampoCorrente)
                        CampoCorrente += 1
                        SIDTipoProblema2_inherited = .GetGuid(CampoCorrente)
                        CampoCorrente += 1
                        SIDTipoProblema3_inherited = .GetGuid(CampoCorrente)
                        CampoCorrente += 1
                        SIDSospensioneSelezionatoIniziale_internal = .GetGuid(CampoCorrente)
                    End If
                    .Close()
                End With
            End If
            Conn.Close()
        End If
    End Sub

    Friend Overrides Sub ControllaValorizzazioneControllo()

    End Sub
    ''' <summary>
    ''' Applies the configuration mode: READ_ONLY and DISABLED both disable the combo, and any other
    ''' value leaves Enabled as loading set it.
    ''' </summary>
    Friend Overrides Sub ControllaVisualizzazioneControllo()
        Select Case TipoConfigurazioneControlloCorrente_inherited
            Case TipoConfigurazioneControllo.ENABLED
                ' In ENABLED mode the combo is enabled only when it holds items. An empty
                ' list keeps it disabled.
                If ImageComboBoxTipiSospensione.Items.Count > 0 Then
                    ImageComboBoxTipiSospensione.Enabled = True
                Else
                    ImageComboBoxTipiSospensione.Enabled = False
                End If
            Case TipoConfigurazioneControllo.READ_ONLY
                ImageComboBoxTipiSospensione.Enabled = False
            Case TipoConfigurazioneControllo.DISABLED
                ImageComboBoxTipiSospensione.Enabled = False
        End Select

    End Sub

    ''' <summary>
    ''' Checks whether the organization has at least one suspension type that
    ''' dbo.FNTipoProblemaTipoSospensioneAutorizzatoDisapprovazione authorizes for the current
    ''' problem types; with no first problem type, any row counts. Unlike the list query, this one
    ''' does not exclude the two special types. It also returns True when the open or the query
    ''' fails, because only the no-usable branch clears the result.
    ''' </summary>
    Private Function ControllaSIDSospensioneAutorizzatoPerNuovoTipoProblema(ByVal SwMostraMessaggi As Boolean) As Boolean
        Dim FL_Sospensione_Autorizzata As Boolean = True


        Dim Conn As SqlConnection

        Dim CMD As SqlCommand
        Dim RS As SqlDataReader = Nothing


        Dim SommarioAzione As String = ""

        Dim ConErrore As Boolean = False
        Dim StringaErrore As String = ""
        Dim StringaMessaggio As String = ""

        Dim SIDSospensioneCorrente As Guid
        Dim ConCambiamento As Boolean
        Dim DescrizioneSospensioneCorrente As String = ""
        Dim OggettoSospensione As OggettoSospensione
        Dim SIDSospensioneSelezionataCorrente As Guid = GUID_NULLO

        ' Set True once any row has the authorization bit set; it stays False when the query
        ' returns zero rows.
        Dim NessunaSospensioneUtilizzabile As Boolean = False

        Conn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Conn.Open()
        Catch ex As Exception
            ConErrore = True
            StringaErrore = ex.Message
        End Try
        Dim CampoCorrente As Integer
        If ConErrore = False Then

            SommarioAzione = "Select SIDSospensione, DescrizioneSospensione,"
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                SommarioAzione += "   dbo.FNTipoProblemaTipoSospensioneAutorizzatoDisapprovazione('" & SIDOrganizzazione_inherited.ToString & "',"
                SommarioAzione += "         '" & SIDTipoProblema1_inherited.ToString & "',"
                SommarioAzione += "         '" & SIDTipoProblema2_inherited.ToString & "',"
                SommarioAzione += "         '" & SIDTipoProblema3_inherited.ToString & "',"
                SommarioAzione += "         SIDSospensione)"

            Else
                SommarioAzione += " cast(1 as bit)"
            End If

            SommarioAzione += " from TipiSospensione"
            SommarioAzione += " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            SommarioAzione += " order by DescrizioneSospensione"

            ConErrore = False
            CMD = New SqlCommand(SommarioAzione, Conn)
            Try
                RS = CMD.ExecuteReader
            Catch ex As Exception
                ConErrore = True
                StringaErrore = ex.Message
            End Try

            If ConErrore = False Then
                With RS
                    If .HasRows = True Then
                        Do While .Read
                            CampoCorrente = 0
                            SIDSospensioneCorrente = .GetGuid(CampoCorrente)
                            CampoCorrente += 1
                            DescrizioneSospensioneCorrente = .GetString(CampoCorrente).Trim
                            CampoCorrente += 1
                            If .GetBoolean(CampoCorrente) = True Then
                                If SIDSospensioneCorrente = SIDSospensioneSelezionato Then
                                End If


                                If NessunaSospensioneUtilizzabile = False Then
                                    NessunaSospensioneUtilizzabile = True
                                End If

                            End If
                        Loop
                    End If
                    .Close()
                End With
            Else
                ' Unlike the list loader, this error message is shown regardless of
                ' SwMostraMessaggi or SwMostraMessaggiErrore_inherited.
                MsgBox(StringaErrore, vbOKOnly + vbCritical, My.Resources.Attenzione)
            End If

            Conn.Close()
        End If

        If ConErrore = False Then

            ' Example: three rows that all have bit 0, or no rows at all, give False. The warning
            ' is then offered once, subject to SwMostraMessaggi.
            If NessunaSospensioneUtilizzabile = False Then
                FL_Sospensione_Autorizzata = False
                If SwStoppaMessaggiDiErroreSuccessivi_internal = False Then
                    If SwMostraMessaggi = True Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_sospensione_utilizzabili, vbOKOnly + vbCritical, My.Resources.Attenzione)
                    End If
                    SwStoppaMessaggiDiErroreSuccessivi_internal = True
                End If
            End If

        End If


        Return FL_Sospensione_Autorizzata
    End Function

    ''' <summary>
    ''' The first call after a load or a problem-type change uses the stored initial SID and clears
    ''' the flag. Later calls reload from the database and try to keep the current choice; if that
    ''' choice is no longer listed, the fallback rule of the loader applies.
    ''' </summary>
    Public Sub Renderizza()

        If SwControlloMaiRenderizzato_inherited = True Then
            SwControlloMaiRenderizzato_inherited = False
            CaricaControlli_Livello1(SIDSospensioneSelezionatoIniziale_internal)
        Else
            ' The argument is evaluated before the reload empties the combo, so the previous
            ' selection is what gets passed in.
            CaricaControlli_Livello1(SIDSospensioneSelezionato)
        End If
    End Sub
    Public Sub SetFocusIniziale()
        ImageComboBoxTipiSospensione.Focus()
    End Sub
#End Region
#Region " PROPRIETà "

    ''' <summary>
    ''' Before the first render, returns the stored initial SID whatever the combo shows.
    ''' Afterwards, returns the SID in the selected item's Tag, or GUID_NULLO when reading the
    ''' selected item throws.
    ''' </summary>
    Public ReadOnly Property SIDSospensioneSelezionato As Guid
        Get
            Dim OggettoSospensione As OggettoSospensione
            Try
                OggettoSospensione = CType(ImageComboBoxTipiSospensione.SelectedItem.Tag, OggettoSospensione)
            Catch ex As Exception

                ' Poiché il selezionato può essere nullo, gestisco l'eccezione generata dall'assegnazione degli attributi SIDSospensione e DescrizioneSospensioneCorrente
                OggettoSospensione = New OggettoSospensione(GUID_NULLO, "")
            End Try
            If SwControlloMaiRenderizzato_inherited = True Then
                Return SIDSospensioneSelezionatoIniziale_internal
            Else
                Return OggettoSospensione.SIDSospensione
            End If

        End Get
    End Property

    ''' <summary>
    ''' True after a user change or after ModificaTipoProblemaInChiamataCorrente finds no usable
    ''' type; nothing in this class sets it back to False.
    ''' </summary>
    Public ReadOnly Property SwControlloModificatoMaNonSalvato() As Boolean
        Get
            Return SwControlloModificatoMaNonSalvato_inherited
        End Get
    End Property
#End Region

End Class
