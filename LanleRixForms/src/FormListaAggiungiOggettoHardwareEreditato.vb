' Lets the user pick one hardware object of an organisation and register it as authorised for a
' second- or third-level problem type. ShowDialogConDati stores the connection settings and
' problem-type identifiers in private fields, then picks the level-2 or level-3 loader depending
' on which identifiers equal GUID_NULLO. The loader fills ImageComboBoxElementi from a query, and
' the form is shown modally only if loading succeeded. On OK, the Tag of the selected item goes to
' the matching SP stored-procedure method. ValoreRitorno_internal, set by the two buttons, is what
' ShowDialogConDati returns once the dialog closes.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports System.Data.SqlClient

''' <summary>
''' Fornisce un Form che consente di aggiungere un nuovo oggetto Hardware.
''' </summary>

Public Class FormListaAggiungiOggettoHardwareEreditato

#Region "Variabili Private"

    ''' <summary>
    ''' Stays False unless OK completes the stored procedure without error, so cancelling, closing
    ''' the window or a failed load all yield False.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False
    ''' <summary>
    ''' Server, database and timeout are read by the parameterless loaders and by ButtonOK_Click to
    ''' build every connection; the timeout also goes to the SP constructor.
    ''' </summary>
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Int16 = 30
    ''' <summary>
    ''' Filters the hardware query and is passed as the first key to the database function and the
    ''' stored procedures.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' The three problem-type levels; GUID_NULLO in level 2 or level 3 decides which loader and
    ''' which stored procedure run.
    ''' </summary>
    Private SIDTipoProblema1_internal As Guid = GUID_NULLO
    Private SIDTipoProblema2_internal As Guid = GUID_NULLO
    Private SIDTipoProblema3_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' One instance is reused for every row, and its StringaHardwareCorrente is overwritten per
    ''' hardware object.
    ''' </summary>
    Private Icone_internal As New Icone

#End Region

#Region "Metodi 'Pubblici'"

    ''' <summary>
    ''' Example: level 2 is GUID_NULLO, so it returns False without showing anything; level 2 set
    ''' and level 3 GUID_NULLO loads the level-2 list; both set loads the level-3 list.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid) As Boolean

        ' Fields are assigned before any branch because the loaders and the OK handler take no
        ' parameters and read only these fields.
        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3

        If SIDTipoProblema2 = GUID_NULLO Then Return ValoreRitorno_internal
        If SIDTipoProblema3 = GUID_NULLO Then

            ' A failed load has already shown its error in a MsgBox; the form is then not shown
            ' and the method returns False.
            If CaricaListaElementiDaApprovareTipoProblema2() = True Then

                ' Index 0 always exists after a successful load, since the catch-all entry is
                ' added first, even when no hardware row qualifies.
                Me.ImageComboBoxElementi.SelectedIndex = 0
                ' Blocks until a button handler calls Close, after which the flag those handlers
                ' set is returned.
                Me.ShowDialog()

            End If

        Else

            If CaricaListaElementiDaApprovareTipoProblema3() = True Then

                Me.ImageComboBoxElementi.SelectedIndex = 0
                Me.ShowDialog()

            End If

        End If

        Return ValoreRitorno_internal

    End Function

#End Region

#Region "Gestori Eventi"

    ''' <summary>
    ''' Runs when ShowDialog displays the form, after the loader has already filled the combo.
    ''' </summary>
    Private Sub FormAggiungiTipoRiparazioneAutorizzato_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.GlobalizzaControlli()
        Me.LabelDescrizioneElementoDaApprovare.BackColor = Color.Transparent

        '------------------------------------------
        ' Gestione dell'ordine di tabulazione.
        Dim TabIndex As Integer = 0
        '----------------
        Me.ImageComboBoxElementi.TabIndex = TabIndex
        '----------------
        TabIndex += 1
        ' Tab order is combo 0, OK 1, Annulla 2.
        Me.ButtonOK.TabIndex = TabIndex
        '----------------
        TabIndex += 1
        Me.ButtonAnnulla.TabIndex = TabIndex
        '------------------------------------------

    End Sub

#End Region

#Region "Metodi 'Privati'"

    ''' <summary>
    ''' Captions come from My.Resources, so they follow the resource culture.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Resources.Selezionare_un_elemento
        Me.LabelDescrizioneElementoDaApprovare.Text = My.Resources.Resources.Elemento
        Me.ButtonOK.Text = My.Resources.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Resources.Annulla

    End Sub

    Public Function CaricaListaElementiDaApprovareTipoProblema1() As Boolean

    End Function

    ''' <summary>
    ''' Level-2 loader: passes TipoProblema1 to the database function with both lower levels as
    ''' GUID_NULLO. It returns True only when both opening the connection and executing the query
    ''' succeed; each failure shows its message and turns the result False.
    ''' </summary>
    Public Function CaricaListaElementiDaApprovareTipoProblema2() As Boolean

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim LetturaDati As SqlDataReader = Nothing
        Dim ErroreInConnessione As Boolean
        Dim StringaSql As String = ""
        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim ItemCombo As ImageControlItem
        Dim SIDOggettoCorrente As Guid = GUID_NULLO
        Dim MC As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        ' The connection string is built by SP from the server and database fields.
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreInConnessione = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try

        If ErroreInConnessione = False Then

            '-----------------------------------------
            ' Inserisco la lista dei dati da mostrare.
            ItemCombo = New ImageControlItem
            ' This catch-all entry, tagged GUID_NULLO with the unknown icon, is added before the
            ' query so it sits at index 0; leaving it selected sends GUID_NULLO to the stored
            ' procedure.
            ItemCombo.Text = My.Resources.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE
            ItemCombo.Tag = GUID_NULLO
            ItemCombo.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO)
            ImageComboBoxElementi.AddItem(ItemCombo)

            ' Column 0 is the hardware identifier and column 1 is the function result, read later
            ' as a Boolean; the arguments are the organisation, level 1, two GUID_NULLO values and
            ' the row's hardware identifier.
            StringaSql = "select Hardware.SIDHardware,"
            StringaSql += "   dbo.FNTipoProblemaOggettoHardwareAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
            StringaSql += "         '" & SIDTipoProblema1_internal.ToString & "',"
            StringaSql += "         '" & GUID_NULLO.ToString & "',"
            StringaSql += "         '" & GUID_NULLO.ToString & "',"
            StringaSql += "         SIDHardware)"
            StringaSql += " from Hardware"
            ' Inner joins leave out hardware without matching type, producer and model rows; the
            ' joined descriptions feed the ordering.
            StringaSql += " inner join TipiHardware"
            StringaSql += "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            StringaSql += "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            StringaSql += " inner join ProduttoriHardware"
            StringaSql += "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            StringaSql += "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            StringaSql += "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
            StringaSql += " inner join ModelliHardware"
            StringaSql += "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            StringaSql += "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            StringaSql += "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            StringaSql += "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
            StringaSql += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            ' The combo therefore lists entries grouped by type, producer and model, then by
            ' NetBIOS name.
            StringaSql += " order by TipiHardware.DescrizioneTipoHardware, ProduttoriHardware.DescrizioneProduttore,"
            StringaSql += "   ModelliHardware.DescrizioneModello, Hardware.NomeNetBIOS"

            Comando = New SqlCommand(StringaSql, Connessione)
            Try
                ' If execution fails, reading is skipped but the connection is still closed below.
                LetturaDati = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreInConnessione = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
            '-----------------------------------------

            If ErroreInConnessione = False Then

                With LetturaDati

                    Dim ContaInteri As Int32

                    If .HasRows = True Then

                        While .Read = True

                            ' The column counter restarts on each row: 0 reads the identifier, 1
                            ' the function result.
                            ContaInteri = 0
                            SIDOggettoCorrente = .GetGuid(ContaInteri)
                            ContaInteri += 1

                            ' The function result must not be a database NULL, since GetBoolean
                            ' raises an exception on one and nothing here catches it.
                            Dim OggettoAutorizzato As Boolean = .GetBoolean(ContaInteri)
                            ' Example: 5 rows returned, 2 with True, so the combo ends with 3
                            ' entries including the catch-all.
                            If OggettoAutorizzato = True Then

                                ItemCombo = New ImageControlItem
                                ItemCombo.Tag = SIDOggettoCorrente
                                ' Must run before StringaHardwareCorrente is read two lines below,
                                ' because that shared property holds the description of the last
                                ' generated identifier.
                                Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDOggettoCorrente)
                                ' Dynamic hardware icons come from
                                ' ImageListIconeDinamiche_internal, indexed by a code computed per
                                ' identifier, while the catch-all uses ImageListDinamica.
                                ItemCombo.Image = Icone_internal.ImageListIconeDinamiche_internal.Images(Icone_internal.CodiceIconaDinamicaPerSIDHardware(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDOggettoCorrente))
                                ItemCombo.Text = Icone_internal.StringaHardwareCorrente
                                ImageComboBoxElementi.AddItem(ItemCombo)

                            End If

                        End While

                    End If

                    ' The reader is closed before the connection, which it depends on.
                    .Close()

                End With

            End If

            Connessione.Close()

        End If

        ' True means the connection and the query both succeeded, even if no hardware was added.
        Return Not (ErroreInConnessione)

    End Function

    ''' <summary>
    ''' Level-3 loader: identical flow to the level-2 loader, except that TipoProblema2 is passed to
    ''' the database function and only the third level is GUID_NULLO.
    ''' </summary>
    Public Function CaricaListaElementiDaApprovareTipoProblema3() As Boolean

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim LetturaDati As SqlDataReader = Nothing
        Dim ErroreInConnessione As Boolean
        Dim StringaSql As String = ""
        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim ItemCombo As ImageControlItem
        Dim SIDOggettoCorrente As Guid = GUID_NULLO
        Dim MC As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreInConnessione = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try

        If ErroreInConnessione = False Then

            '-----------------------------------------
            ' Inserisco la lista dei dati da mostrare.
            ItemCombo = New ImageControlItem
            ItemCombo.Text = My.Resources.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE
            ItemCombo.Tag = GUID_NULLO
            ItemCombo.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO)
            ImageComboBoxElementi.AddItem(ItemCombo)

            StringaSql = "select Hardware.SIDHardware,"
            StringaSql += "   dbo.FNTipoProblemaOggettoHardwareAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
            StringaSql += "         '" & SIDTipoProblema1_internal.ToString & "',"
            ' This argument is the only difference in the query from the level-2 version, along
            ' with the qualified hardware column.
            StringaSql += "         '" & SIDTipoProblema2_internal.ToString & "',"
            StringaSql += "         '" & GUID_NULLO.ToString & "',"
            StringaSql += "         Hardware.SIDHardware)"
            StringaSql += " from Hardware"
            StringaSql += " inner join TipiHardware"
            StringaSql += "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            StringaSql += "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            StringaSql += " inner join ProduttoriHardware"
            StringaSql += "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            StringaSql += "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            StringaSql += "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
            StringaSql += " inner join ModelliHardware"
            StringaSql += "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            StringaSql += "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            StringaSql += "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            StringaSql += "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
            StringaSql += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            StringaSql += " order by TipiHardware.DescrizioneTipoHardware, ProduttoriHardware.DescrizioneProduttore,"
            StringaSql += "   ModelliHardware.DescrizioneModello, Hardware.NomeNetBIOS"

            Comando = New SqlCommand(StringaSql, Connessione)
            Try
                LetturaDati = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreInConnessione = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
            '-----------------------------------------

            If ErroreInConnessione = False Then

                With LetturaDati

                    Dim ContaInteri As Int32

                    If .HasRows = True Then

                        While .Read = True

                            ContaInteri = 0
                            SIDOggettoCorrente = .GetGuid(ContaInteri)
                            ContaInteri += 1

                            Dim OggettoAutorizzato As Boolean = .GetBoolean(ContaInteri)
                            If OggettoAutorizzato = True Then

                                ItemCombo = New ImageControlItem
                                ItemCombo.Tag = SIDOggettoCorrente
                                Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDOggettoCorrente)
                                ItemCombo.Image = Icone_internal.ImageListIconeDinamiche_internal.Images(Icone_internal.CodiceIconaDinamicaPerSIDHardware(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDOggettoCorrente))
                                ItemCombo.Text = Icone_internal.StringaHardwareCorrente
                                ImageComboBoxElementi.AddItem(ItemCombo)

                            End If

                        End While

                    End If

                    .Close()

                End With

            End If

            Connessione.Close()

        End If

        ' Same meaning as in the level-2 loader: True only if both the connection and the query
        ' succeeded.
        Return Not (ErroreInConnessione)

    End Function

    ''' <summary>
    ''' Registers the selected object at the level that ShowDialogConDati chose, using the same
    ''' GUID_NULLO tests.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim SP As New SP(ConnectionTimeOut_internal)
        ' The Tag is either GUID_NULLO from the catch-all entry or the hardware identifier of a
        ' row.
        Dim SIDOggetto As Guid = ImageComboBoxElementi.SelectedItem.Tag

        If SIDTipoProblema2_internal <> GUID_NULLO Then
            If SIDTipoProblema3_internal = GUID_NULLO Then
                SP.SPTipoProblema2AggiungiOggettoHardwareAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDOggetto)
            Else
                SP.SPTipoProblema3AggiungiOggettoHardwareAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal, SIDOggetto)
            End If
        End If

        ' The error is read from SP after the call; on error the form stays open and
        ' ValoreRitorno_internal is unchanged, so the user can retry or cancel.
        If SP.ErroreProcedura = True Then

            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            Exit Sub

        End If

        ' Set before Close so that ShowDialogConDati, resuming after ShowDialog, returns True.
        ValoreRitorno_internal = True
        MsgBox(My.Resources.Resources.L_oggetto_è_stato_aggiunto_correttamente, MsgBoxStyle.Information, My.Resources.Resources.Attenzione)
        Me.Close()

    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' Explicitly False, so cancelling after an earlier failed OK still reports nothing added.
        ValoreRitorno_internal = False
        Me.Close()
    End Sub

#End Region

End Class
