' A modal dialog that lets the user pick a suspension type from a database-filled combo box and
' pass it, with an organization and up to three problem-type identifiers, to a stored-procedure
' wrapper. ShowDialogConDati stores the connection settings once and records the identifiers. It
' then picks a level from which identifiers equal GUID_NULLO, runs the matching loader and shows
' the form. Each loader opens its own connection, adds a leading "all" entry and then the
' organization's suspension types; levels 2 and 3 keep only rows a database function approves.
' ButtonOK_Click repeats the same level choice and sends the selected item's tag to the wrapper
' for that level.
Imports System.Data.SqlClient
Imports LanleRix
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware

Public Class FormAggiungiTipoSospensioneAutorizzato

    ''' <summary>
    ''' Guards InizializzaControllo so it runs only once per form instance; a later
    ''' ShowDialogConDati call with a different server, database or timeout keeps the first values.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    ''' <summary>
    ''' Default of 30 is replaced by the caller's value on the first InizializzaControllo call.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short = 30
    ''' <summary>
    ''' Created only in InizializzaControllo. Every loader and ButtonOK_Click dereference it, so
    ''' ShowDialogConDati must run before any of them.
    ''' </summary>
    Private LogiXSP_internal As SP
    Private Icone_internal As Icone

    ''' <summary>
    ''' Set by ShowDialogConDati and used as the organization filter in every query and
    ''' stored-procedure call.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO
    Private SIDTipoProblema1_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' Together with the third identifier, this picks the level. GUID_NULLO here means level 1,
    ''' whatever the third one holds.
    ''' </summary>
    Private SIDTipoProblema2_internal As Guid = GUID_NULLO
    Private SIDTipoProblema3_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' One-time setup of connection settings, the stored-procedure wrapper and the icon set. The
    ''' flag is raised before the fields are assigned.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                                     ByVal NomeDatabase As String, _
                                     ByVal ConnectionTimeOut As Short)

        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True

            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New SP(ConnectionTimeOut)
            Icone_internal = New Icone()
        End If

    End Sub

    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                                      ByVal NomeDatabase As String, _
                                      ByVal ConnectionTimeOut As Short, _
                                      ByVal SIDOrganizzazione As Guid, _
                                      ByVal SIDTipoProblema1 As Guid, _
                                      ByVal SIDTipoProblema2 As Guid, _
                                      ByVal SIDTipoProblema3 As Guid) As Boolean

        ' Must come first because the loaders below build their connection string from the fields
        ' set here.
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3
        ' Level choice, mirrored in ButtonOK_Click. Second identifier null gives level 1. Second
        ' set and third null gives level 2. Both set gives level 3.
        If SIDTipoProblema2 = GUID_NULLO Then
            'LISTA PROPRIETA IDENTIFICA IL TIPO PROBLEMA 1
            If CaricaListaElementiDaApprovareTipoProblema1() Then
                ' Index 0 is the "all" entry, which every loader adds before querying. It is
                ' therefore present whenever the loader returns True.
                Me.ImageComboBoxTipiSospensione.SelectedIndex = 0
                ' Blocks until the form closes. The True that follows does not tell whether the
                ' user confirmed or cancelled.
                MyBase.ShowDialog()
                Return True
            End If
        Else
            If SIDTipoProblema3 = GUID_NULLO Then
                'LISTA PROPRIETA IDENTIFICA IL TIPO PROBLEMA 2
                If CaricaListaElementiDaApprovareTipoProblema2() Then
                    Me.ImageComboBoxTipiSospensione.SelectedIndex = 0
                    MyBase.ShowDialog()
                    Return True
                End If
            Else
                'LISTA PROPRIETA IDENTIFICA IL TIPO PROBLEMA 3
                If CaricaListaElementiDaApprovareTipoProblema3() Then
                    Me.ImageComboBoxTipiSospensione.SelectedIndex = 0
                    MyBase.ShowDialog()
                    Return True
                End If
            End If
        End If
        ' Reached only when the chosen loader failed to connect or query. The error was already
        ' shown in a message box, and the dialog is never displayed.
        Return False
    End Function
    
    ''' <summary>
    ''' Applies localized texts and then fixes the tab order: combo 0, OK 1, Annulla 2.
    ''' </summary>
    Private Sub FormAggiungiTipoSospensioneAutorizzato_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()
        LabelDescrizioneTipoSospensione.BackColor = Color.Transparent

        Dim SwTab As Integer = 0
        ImageComboBoxTipiSospensione.TabIndex = SwTab
        SwTab += 1
        ButtonOK.TabIndex = SwTab
        SwTab += 1
        ButtonAnnulla.TabIndex = SwTab

    End Sub

    ''' <summary>
    ''' Takes every visible caption from the resource file, so the form follows the current UI
    ''' culture.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Resources.Selezionare_un_elemento

        LabelDescrizioneTipoSospensione.Text = My.Resources.Resources.Tipo_sospensione

        ButtonOK.Text = My.Resources.Resources.OK
        ButtonAnnulla.Text = My.Resources.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Level-1 loader. It lists every suspension type of the organization without any approval
    ''' filter. It returns True even when the query yields no rows; the combo then holds only the
    ''' "all" entry.
    ''' </summary>
    Public Function CaricaListaElementiDaApprovareTipoProblema1() As Boolean
        Dim LanleRixCon As SqlConnection
        Dim LanleRixCmd As SqlCommand
        Dim LanleRixRd As SqlDataReader = Nothing
        Dim blnErrore As Boolean

        Dim strSQL As String = ""
        Dim Icona As ImageControlItem

        Dim SID As Guid = GUID_NULLO
        Dim strDescrizione As String = ""

        '**************************************************
        '*** CREA LA CONNESSIONE
        '**************************************************
        LanleRixCon = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        '*** TRY CONNESSIONE
        Try
            ' A failure here skips both the list filling and the Close call, since the connection
            ' never opened.
            LanleRixCon.Open()
        Catch ex As Exception
            blnErrore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try

        If blnErrore = False Then
            '**************************************************
            '*** AGGIUNGE I GRUPPI DI SISTEMA IN ELENCO
            '**************************************************
            'LISTA PROPRIETA IDENTIFICA IL TIPO PROBLEMA 1
            Icona = New ImageControlItem()
            ' Leading catch-all entry. Its GUID_NULLO tag is what ButtonOK_Click passes on when
            ' this entry is chosen.
            Icona.Text = My.Resources.Resources.TUTTI_I_TIPI_SOSPENSIONE
            Icona.Tag = GUID_NULLO
            Icona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SOSPENSIONE)
            Me.ImageComboBoxTipiSospensione.AddItem(Icona)

            '*** DEFINIZIONE SQL COMMAND
            strSQL = "select SIDSospensione, DescrizioneSospensione"
            ' Rows are limited to the organization and exclude the administrative and
            ' ticket-reopening types. Ordering by description sets the order of the items in the
            ' combo.
            strSQL &= " from TipiSospensione"
            strSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            strSQL &= "   and SIDSospensione <> @SIDSospensioneAmministrativa"
            strSQL &= "   and SIDSospensione <> @SIDSospensioneRiaperturaTicket"
            strSQL &= " order by DescrizioneSospensione"
            LanleRixCmd = New SqlCommand(strSQL, LanleRixCon)
            ' All identifiers are passed as typed UniqueIdentifier parameters rather than
            ' concatenated into the SQL text.
            LanleRixCmd.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione_internal
            LanleRixCmd.Parameters.Add("@SIDSospensioneAmministrativa", SqlDbType.UniqueIdentifier).Value = GUID_SOSPENSIONE_AMMINISTRATIVA
            LanleRixCmd.Parameters.Add("@SIDSospensioneRiaperturaTicket", SqlDbType.UniqueIdentifier).Value = GUID_SOSPENSIONE_PER_RIAPERTURA_TICKET
            '*** TRY COMMAND EXECUTEREADER
            Try
                ' On failure the reader stays Nothing. The flag set in the Catch stops the With
                ' block from touching it.
                LanleRixRd = LanleRixCmd.ExecuteReader
            Catch ex As Exception
                blnErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try

            If blnErrore = False Then
                With LanleRixRd
                    If .HasRows = True Then
                        Do While .Read
                            SID = .GetGuid(0)
                            ' Column 0 is the identifier and column 1 the description. Trim
                            ' removes padding so the combo text has no trailing blanks.
                            strDescrizione = Trim(.GetString(1))

                            'LISTA PROPRIETA IDENTIFICA IL TIPO PROBLEMA 1
                            Icona = New ImageControlItem()
                            Icona.Text = strDescrizione
                            ' The Guid stored in Tag is read back by ButtonOK_Click as the chosen
                            ' suspension type.
                            Icona.Tag = SID
                            Icona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SOSPENSIONE)
                            Me.ImageComboBoxTipiSospensione.AddItem(Icona)
                        Loop
                    End If

                    ' The reader is closed before the connection is closed.
                    .Close()
                End With
                LanleRixRd = Nothing
            End If
            ' Runs whether or not ExecuteReader succeeded, because it sits only under the
            ' connection-opened check.
            LanleRixCon.Close()
        End If

        ' True means the connection and query both succeeded, not that any rows were found.
        Return Not blnErrore
    End Function

    ''' <summary>
    ''' Level-2 loader. It is the same as level 1, but a third column from
    ''' dbo.FNTipoProblemaTipoSospensioneAutorizzato decides whether each row is added.
    ''' </summary>
    Public Function CaricaListaElementiDaApprovareTipoProblema2() As Boolean
        Dim LanleRixCon As SqlConnection
        Dim LanleRixCmd As SqlCommand
        Dim LanleRixRd As SqlDataReader = Nothing
        Dim blnErrore As Boolean

        Dim strSQL As String = ""
        Dim Icona As ImageControlItem

        Dim SID As Guid = GUID_NULLO
        Dim strDescrizione As String = ""

        ' Used as a running column index within each row: 0 identifier, 1 description, 2 approval
        ' flag.
        Dim swApprovazioneGenitore As Integer

        '**************************************************
        '*** CREA LA CONNESSIONE
        '**************************************************
        LanleRixCon = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        '*** TRY CONNESSIONE
        Try
            LanleRixCon.Open()
        Catch ex As Exception
            blnErrore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try

        If blnErrore = False Then
            '**************************************************
            '*** AGGIUNGE I GRUPPI DI SISTEMA IN ELENCO
            '**************************************************
            'LISTA PROPRIETA IDENTIFICA IL TIPO PROBLEMA 1
            Icona = New ImageControlItem()
            ' This level uses a different caption for the leading GUID_NULLO entry than level 1.
            Icona.Text = My.Resources.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE
            Icona.Tag = GUID_NULLO
            Icona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SOSPENSIONE)
            Me.ImageComboBoxTipiSospensione.AddItem(Icona)

            '*** DEFINIZIONE SQL COMMAND
            strSQL = "select SIDSospensione, DescrizioneSospensione,"
            ' The function gets the organization, the first problem type, GUID_NULLO for the two
            ' lower levels, and the row's own suspension identifier. It is evaluated once per row.
            strSQL &= "   dbo.FNTipoProblemaTipoSospensioneAutorizzato(@SIDOrganizzazione,"
            strSQL &= "         @SIDTipoProblema1,"
            strSQL &= "         @GUIDNullo,"
            strSQL &= "         @GUIDNullo,"
            strSQL &= "         SIDSospensione)"
            strSQL &= " from TipiSospensione"
            strSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            strSQL &= "   and SIDSospensione <> @SIDSospensioneAmministrativa"
            strSQL &= "   and SIDSospensione <> @SIDSospensioneRiaperturaTicket"
            strSQL &= " order by DescrizioneSospensione"
            LanleRixCmd = New SqlCommand(strSQL, LanleRixCon)
            LanleRixCmd.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione_internal
            LanleRixCmd.Parameters.Add("@SIDTipoProblema1", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema1_internal
            ' A single parameter feeds both null slots of the function call.
            LanleRixCmd.Parameters.Add("@GUIDNullo", SqlDbType.UniqueIdentifier).Value = GUID_NULLO
            LanleRixCmd.Parameters.Add("@SIDSospensioneAmministrativa", SqlDbType.UniqueIdentifier).Value = GUID_SOSPENSIONE_AMMINISTRATIVA
            LanleRixCmd.Parameters.Add("@SIDSospensioneRiaperturaTicket", SqlDbType.UniqueIdentifier).Value = GUID_SOSPENSIONE_PER_RIAPERTURA_TICKET
            '*** TRY COMMAND EXECUTEREADER
            Try
                LanleRixRd = LanleRixCmd.ExecuteReader
            Catch ex As Exception
                blnErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try

            If blnErrore = False Then
                With LanleRixRd
                    If .HasRows = True Then
                        Do While .Read
                            ' Reset for every row so the reads below always start at column 0.
                            swApprovazioneGenitore = 0

                            SID = .GetGuid(swApprovazioneGenitore)
                            swApprovazioneGenitore += 1

                            strDescrizione = Trim(.GetString(swApprovazioneGenitore))
                            swApprovazioneGenitore += 1

                            ' Column 2 must come back as a bit value. When it is False, the row is
                            ' skipped and the suspension type does not appear in the list.
                            If .GetBoolean(swApprovazioneGenitore) Then
                                'LISTA PROPRIETA IDENTIFICA IL TIPO PROBLEMA 1
                                Icona = New ImageControlItem()
                                Icona.Text = strDescrizione
                                Icona.Tag = SID
                                Icona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SOSPENSIONE)
                                ' Only approved rows reach the combo. If none are approved, the
                                ' list holds just the leading entry and the method still returns
                                ' True.
                                Me.ImageComboBoxTipiSospensione.AddItem(Icona)
                            End If
                        Loop
                    End If

                    .Close()
                End With
                LanleRixRd = Nothing
            End If
            ' Closed on every path where Open succeeded, including a failed ExecuteReader.
            LanleRixCon.Close()
        End If

        Return Not blnErrore
    End Function

    ''' <summary>
    ''' Level-3 loader. It matches level 2 except that the function receives both the first and
    ''' second problem types.
    ''' </summary>
    Public Function CaricaListaElementiDaApprovareTipoProblema3() As Boolean
        Dim LanleRixCon As SqlConnection
        Dim LanleRixCmd As SqlCommand
        Dim LanleRixRd As SqlDataReader = Nothing
        Dim blnErrore As Boolean

        Dim strSQL As String = ""
        Dim Icona As ImageControlItem

        Dim SID As Guid = GUID_NULLO
        Dim strDescrizione As String = ""

        Dim swApprovazioneGenitore As Integer

        '**************************************************
        '*** CREA LA CONNESSIONE
        '**************************************************
        LanleRixCon = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        '*** TRY CONNESSIONE
        Try
            LanleRixCon.Open()
        Catch ex As Exception
            blnErrore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try

        If blnErrore = False Then
            '**************************************************
            '*** AGGIUNGE I GRUPPI DI SISTEMA IN ELENCO
            '**************************************************
            'LISTA PROPRIETA IDENTIFICA IL TIPO PROBLEMA 1
            Icona = New ImageControlItem()
            Icona.Text = My.Resources.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE
            Icona.Tag = GUID_NULLO
            Icona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SOSPENSIONE)
            Me.ImageComboBoxTipiSospensione.AddItem(Icona)

            '*** DEFINIZIONE SQL COMMAND
            strSQL = "select SIDSospensione, DescrizioneSospensione,"
            ' Argument order is organization, level 1, level 2, level 3, suspension. Only the
            ' level-3 slot gets GUID_NULLO here.
            strSQL &= "   dbo.FNTipoProblemaTipoSospensioneAutorizzato(@SIDOrganizzazione,"
            strSQL &= "         @SIDTipoProblema1,"
            strSQL &= "         @SIDTipoProblema2,"
            strSQL &= "         @GUIDNullo,"
            strSQL &= "         SIDSospensione)"
            strSQL &= " from TipiSospensione"
            strSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            strSQL &= "   and SIDSospensione <> @SIDSospensioneAmministrativa"
            strSQL &= "   and SIDSospensione <> @SIDSospensioneRiaperturaTicket"
            strSQL &= " order by DescrizioneSospensione"
            LanleRixCmd = New SqlCommand(strSQL, LanleRixCon)
            LanleRixCmd.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione_internal
            LanleRixCmd.Parameters.Add("@SIDTipoProblema1", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema1_internal
            LanleRixCmd.Parameters.Add("@SIDTipoProblema2", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema2_internal
            LanleRixCmd.Parameters.Add("@GUIDNullo", SqlDbType.UniqueIdentifier).Value = GUID_NULLO
            LanleRixCmd.Parameters.Add("@SIDSospensioneAmministrativa", SqlDbType.UniqueIdentifier).Value = GUID_SOSPENSIONE_AMMINISTRATIVA
            LanleRixCmd.Parameters.Add("@SIDSospensioneRiaperturaTicket", SqlDbType.UniqueIdentifier).Value = GUID_SOSPENSIONE_PER_RIAPERTURA_TICKET
            '*** TRY COMMAND EXECUTEREADER
            Try
                LanleRixRd = LanleRixCmd.ExecuteReader
            Catch ex As Exception
                blnErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try

            If blnErrore = False Then
                With LanleRixRd
                    If .HasRows = True Then
                        Do While .Read
                            ' Same column-index walk as the level-2 loader: identifier,
                            ' description, then approval flag.
                            swApprovazioneGenitore = 0

                            SID = .GetGuid(swApprovazioneGenitore)
                            swApprovazioneGenitore += 1

                            strDescrizione = Trim(.GetString(swApprovazioneGenitore))
                            swApprovazioneGenitore += 1

                            ' Rows the function does not approve for this problem-type path are
                            ' left out of the list.
                            If .GetBoolean(swApprovazioneGenitore) Then
                                'LISTA PROPRIETA IDENTIFICA IL TIPO PROBLEMA 1
                                Icona = New ImageControlItem()
                                Icona.Text = strDescrizione
                                Icona.Tag = SID
                                Icona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SOSPENSIONE)
                                Me.ImageComboBoxTipiSospensione.AddItem(Icona)
                            End If
                        Loop
                    End If

                    .Close()
                End With
                LanleRixRd = Nothing
            End If
            LanleRixCon.Close()
        End If

        ' True on success even when every row was filtered out.
        Return Not blnErrore
    End Function

    ''' <summary>
    ''' Reads the chosen suspension identifier and calls the wrapper method for the level fixed when
    ''' the dialog opened.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim SIDTipoSospensione As Guid
        ' Tag is Object. Items added by the loaders always carry a Guid, and a missing tag falls
        ' back to a default Guid.
        Dim o As Object = Me.ImageComboBoxTipiSospensione.SelectedItem.Tag
        If o Is Nothing Then
            Dim SIDApp As New Guid()
            SIDTipoSospensione = SIDApp
        Else
            ' Unboxes the stored Guid. Selecting the "all" entry yields GUID_NULLO.
            SIDTipoSospensione = CType(o, Guid)
        End If

        'LISTA PROPRIETA IDENTIFICA IL TIPO PROBLEMA 1
        'GESTIONE ELENCO SOSPENSIONI TIPO1
        If SIDTipoProblema2_internal = GUID_NULLO Then
            ' Same test as in ShowDialogConDati, so the procedure level always matches the list
            ' that was loaded.
            LogiXSP_internal.SPTipoProblema1AggiungiTipoSospensioneAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoSospensione)
        Else
            If SIDTipoProblema3_internal = GUID_NULLO Then
                ' Level 2 passes the first two problem types plus the selected suspension.
                LogiXSP_internal.SPTipoProblema2AggiungiTipoSospensioneAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoSospensione)
            Else
                ' Level 3 passes all three problem types plus the selected suspension.
                LogiXSP_internal.SPTipoProblema3AggiungiTipoSospensioneAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal, SIDTipoSospensione)
            End If
        End If

        ' The wrapper reports failure through its own flag and text rather than by throwing.
        If LogiXSP_internal.ErroreProcedura = True Then
            ' On failure the form stays open so the user can pick another item or cancel.
            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        Else
            MsgBox(My.Resources.Resources.L_oggetto_è_stato_aggiunto_correttamente, MsgBoxStyle.Information, My.Resources.Resources.Attenzione)
            ' Closed only after a successful call.
            Me.Close()
        End If

    End Sub

End Class
