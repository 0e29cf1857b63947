' Fills the wizard's support-group image combo with only the groups the SQL function
' FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione allows for the chosen problem type, then
' shows the notes of the selected group. It also checks the solution types of GoTo operations
' already inserted, through FNTipoProblemaTipoSoluzioneAutorizzatoChiusura. The event handlers
' keep the shared _internal fields in step with the combos, radio buttons and text boxes, then
' raise ValoriModificati and call ImpostaBottoni. The authorisation queries read
' SIDOrganizzazione_internal and SIDTipoProblema1/2/3OperazioneGoTo_internal, so those fields must
' be set before the loaders run. Each database method opens and closes its own connection built
' from NomeServer_internal and NomeDatabase_internal.
#Region "Imports"

Imports LanleRix.StoredProcedures

#End Region

#Region "WizardOperazioneDaPianoOperativo"

Partial Public Class WizardOperazionePianoOperativo
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Rebuilds ImageComboGruppiSupporto for the given pair of group-type SIDs with two queries on
    ''' one connection: first the system group (GUID_SISTEMA), then every other group ordered by
    ''' description. This puts the system group at the top when it is authorised. Rows the SQL
    ''' function marks as not authorised are skipped. It then selects the group matching
    ''' SIDGruppoSupportoSelezionato_internal, or the first one, and shows its notes. It returns
    ''' False only when opening the connection or running a query throws.
    ''' </summary>
    Public Function CaricaDatiAutorizzatiPerTipoProblema_GruppiSupporto(ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid) As Boolean

        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim DR As SqlClient.SqlDataReader = Nothing
        ' SwErrore gates every later step: once it is set, the remaining query blocks are skipped
        ' and the combo ends up disabled.
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim Stringa_SQL_GruppiSupporto As String = ""
        Dim SwTrovato As Boolean = False
        Dim SIDGruppoSupporto As Guid = GUID_NULLO
        Dim DescrizioneGruppoSupporto As String = ""

        ' Holds the ordinal of the column being read; it is set to 0 and bumped after each Get
        ' call, so its value matches the column reached in the current row.
        Dim IndiceErrore As Integer
        '----------------------------------------------------------------

        Dim SP As StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim ML As ModuliComuni.ModuliComuni = New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        ' IndicePredefinito counts the items added so far, so it always equals the combo index the
        ' next added item will get. IndiceTrovato records that index when the item's SID equals
        ' the stored selection, and stays 0 otherwise.
        Dim IndiceTrovato As Integer = 0
        Dim IndicePredefinito As Integer = 0

        Dim item1 As LanleRix.ImageControls.ImageControlItem
        Dim OGS As OggettoGruppoSupporto

        ' The list is cleared and the combo enabled at the start, so items from an earlier problem
        ' type never survive. The combo is disabled again below if nothing gets added.
        Me.ImageComboGruppiSupporto.Items.Clear()
        Me.ImageComboGruppiSupporto.Enabled = True

        '****************************************************
        '* Connessione al database
        '****************************************************
        ConnessioneDB = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            ConnessioneDB.Open()
        Catch Errore As Exception
            SwErrore = True
            MessaggioErrore = Errore.Message
        End Try

        ' The first query is limited to the GUID_SISTEMA row, so at most one row is expected and
        ' it is read once without a loop.
        If SwErrore = False Then
            '-----------------------------------------------------------------
            'inserisce il gruppo supporto di sistema cui sono 
            'assegnati tutti i tipi di problema
            '-----------------------------------------------------------------

            Stringa_SQL_GruppiSupporto = "select SIDGruppoSupporto, DescrizioneGruppoSupporto,"
            ' The third column is computed per row by the authorisation function. It receives the
            ' organisation and the three problem-type SIDs from the wizard state as literals, and
            ' the row's own type and group SIDs as columns. Its result is read below with
            ' GetBoolean.
            Stringa_SQL_GruppiSupporto = Stringa_SQL_GruppiSupporto & _
                                         "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione_internal.ToString & "'," & _
                                         "         '" & SIDTipoProblema1OperazioneGoTo_internal.ToString & "'," & _
                                         "         '" & SIDTipoProblema2OperazioneGoTo_internal.ToString & "'," & _
                                         "         '" & SIDTipoProblema3OperazioneGoTo_internal.ToString & "'," & _
                                         "         SIDTipoGruppoSupporto1," & _
                                         "         SIDTipoGruppoSupporto2," & _
                                         "         SIDGruppoSupporto)"
            Stringa_SQL_GruppiSupporto = Stringa_SQL_GruppiSupporto & _
                                         "  from GruppiSupporto" & _
                                         "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'" & _
                                         "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'" & _
                                         "    and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'" & _
                                         "    and SIDGruppoSupporto = '" & GUID_SISTEMA.ToString & "'"
            Comando = New SqlClient.SqlCommand(Stringa_SQL_GruppiSupporto, ConnessioneDB)

            Try
                DR = Comando.ExecuteReader
            Catch Errore As Exception
                MessaggioErrore = Errore.Message
                SwErrore = True
            End Try

            If SwErrore = False Then
                With DR
                    ' When the system group row is missing, nothing is added here and the second
                    ' query still runs.
                    If .HasRows Then
                        .Read()
                        IndiceErrore = 0
                        SIDGruppoSupporto = .GetGuid(IndiceErrore)
                        IndiceErrore += 1
                        ' The system group's description gets the localised Predefinito text
                        ' appended in parentheses, which sets it apart from the sorted groups
                        ' added later.
                        DescrizioneGruppoSupporto = Trim(.GetString(IndiceErrore)) & " (" & My.Resources.Predefinito & ")"
                        IndiceErrore += 1
                        If .GetBoolean(IndiceErrore) = True Then
                            SwTrovato = True
                            ' The item object carries only the three SIDs; its six string fields
                            ' are left empty because notes are loaded separately by
                            ' VisualizzaValoriGruppoSupporto.
                            OGS = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, "", "", "", "", "", "")
                            item1 = New LanleRix.ImageControls.ImageControlItem
                            item1.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                            item1.Text = DescrizioneGruppoSupporto
                            item1.Tag = OGS

                            Me.ImageComboGruppiSupporto.AddItem(item1)

                            ' Example: system group authorised at index 0, then A authorised at
                            ' index 1, B not authorised and not added, C authorised at index 2. If
                            ' the stored selection is C's SID, IndiceTrovato becomes 2.
                            If SIDGruppoSupporto = SIDGruppoSupportoSelezionato_internal Then
                                IndiceTrovato = IndicePredefinito
                            End If
                            IndicePredefinito += 1
                        End If
                    End If
                    ' The reader must be closed before the second ExecuteReader on the same
                    ' connection, because a SqlConnection without MARS allows only one open
                    ' reader.
                    .Close()
                End With
                '****************************************************************************
                '* Dichiara la query per la ricerca dei gruppi supporto
                '****************************************************************************
                Stringa_SQL_GruppiSupporto = "select SIDGruppoSupporto, DescrizioneGruppoSupporto,"
                Stringa_SQL_GruppiSupporto = Stringa_SQL_GruppiSupporto & _
                                             "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione_internal.ToString & "'," & _
                                             "         '" & SIDTipoProblema1OperazioneGoTo_internal.ToString & "'," & _
                                             "         '" & SIDTipoProblema2OperazioneGoTo_internal.ToString & "'," & _
                                             "         '" & SIDTipoProblema3OperazioneGoTo_internal.ToString & "'," & _
                                             "         SIDTipoGruppoSupporto1," & _
                                             "         SIDTipoGruppoSupporto2," & _
                                             "         SIDGruppoSupporto)"
                ' Same columns and filter as the first query, but the system group is excluded
                ' with <> and the rows are sorted by description, so this loop adds the other
                ' authorised groups after the system one.
                Stringa_SQL_GruppiSupporto = Stringa_SQL_GruppiSupporto & _
                                             "  from GruppiSupporto" & _
                                             "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'" & _
                                             "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'" & _
                                             "    and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'" & _
                                             "    and SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"
                Stringa_SQL_GruppiSupporto = Stringa_SQL_GruppiSupporto & "  order by DescrizioneGruppoSupporto"

                Comando = New SqlClient.SqlCommand(Stringa_SQL_GruppiSupporto, ConnessioneDB)

                Try
                    DR = Comando.ExecuteReader
                Catch Errore As Exception
                    MessaggioErrore = Errore.Message
                    SwErrore = True
                End Try

                If SwErrore = False Then
                    With DR
                        If .HasRows Then
                            Do While .Read
                                IndiceErrore = 0
                                SIDGruppoSupporto = .GetGuid(IndiceErrore)
                                IndiceErrore += 1
                                DescrizioneGruppoSupporto = Trim(.GetString(IndiceErrore))
                                IndiceErrore += 1
                                ' Unauthorised rows are skipped without moving IndicePredefinito,
                                ' so the counter stays equal to the real combo position.
                                If .GetBoolean(IndiceErrore) = True Then
                                    SwTrovato = True
                                    OGS = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, "", "", "", "", "", "")
                                    item1 = New LanleRix.ImageControls.ImageControlItem
                                    item1.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                    item1.Text = DescrizioneGruppoSupporto
                                    item1.Tag = OGS

                                    Me.ImageComboGruppiSupporto.AddItem(item1)

                                    If SIDGruppoSupporto = SIDGruppoSupportoSelezionato_internal Then
                                        IndiceTrovato = IndicePredefinito
                                    End If

                                    IndicePredefinito += 1
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                End If
            End If
            ' The connection is closed here whether or not a query failed, because both query
            ' blocks are nested inside this branch.
            ConnessioneDB.Close()
        Else
            ' The message box covers only a failure to open the connection. A query failure
            ' reaches the caller through the return value.
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        '****************************************************************
        '* Abilita o disabilita i controlli
        '****************************************************************
        If (SwErrore = True) Or (SwTrovato = False) Then
            ' With an error or no authorised group, the combo is disabled and the notes box
            ' cleared, so no stale notes remain from an earlier selection.
            Me.ImageComboGruppiSupporto.Enabled = False
            TextBoxNoteGruppoSupporto.Text = ""
            ImpostaBottoni()
        Else
            ' When no added item matched the stored selection, IndiceTrovato still holds 0 and the
            ' first item (the system group, if it was authorised) is selected.
            If IndiceTrovato > -1 Then
                Me.ImageComboGruppiSupporto.SelectedIndex = IndiceTrovato
            Else
                Me.ImageComboGruppiSupporto.SelectedIndex = 0
            End If

            Dim OGS2 As OggettoGruppoSupporto
            ' The Tag of every item added above is an OggettoGruppoSupporto, so this read depends
            ' on items being added only through the loops of this method.
            OGS2 = Me.ImageComboGruppiSupporto.SelectedItem.Tag

            ' Loads the notes of the group now selected, using the SIDs stored in the item rather
            ' than the parameters.
            VisualizzaValoriGruppoSupporto(OGS2.SIDTipoGruppoSupporto1, OGS2.SIDTipoGruppoSupporto2, OGS2.SIDGruppoSupporto)

            ImpostaBottoni()

        End If

        ' Having no authorised group is not an error: the method then returns True with the combo
        ' disabled.
        Return Not SwErrore

    End Function

    ''' <summary>
    ''' Loads the same combo with a single query over all groups of the given type pair, ordered by
    ''' description. The system group keeps its sorted position and only gets the Predefinito
    ''' suffix. It always selects index 0 and does not look at
    ''' SIDGruppoSupportoSelezionato_internal.
    ''' </summary>
    Public Function OLD_CaricaDatiAutorizzatiPerTipoProblema_GruppiSupporto(ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid) As Boolean

        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim DR As SqlClient.SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim Stringa_SQL_GruppiSupporto As String = ""
        Dim SwTrovato As Boolean = False
        Dim SIDGruppoSupporto As Guid = GUID_NULLO
        Dim DescrizioneGruppoSupporto As String = ""

        Dim IndiceErrore As Integer
        '----------------------------------------------------------------

        Dim SP As StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim ML As ModuliComuni.ModuliComuni = New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        Dim item1 As LanleRix.ImageControls.ImageControlItem
        Dim OGS As OggettoGruppoSupporto

        Me.ImageComboGruppiSupporto.Items.Clear()
        Me.ImageComboGruppiSupporto.Enabled = True

        '****************************************************
        '* Connessione al database
        '****************************************************
        ConnessioneDB = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            ConnessioneDB.Open()
        Catch Errore As Exception
            SwErrore = True
            MessaggioErrore = Errore.Message
        End Try

        If SwErrore = False Then
            If SwErrore = False Then

                '****************************************************************************
                '* Dichiara la query per la ricerca dei gruppi supporto
                '****************************************************************************
                Stringa_SQL_GruppiSupporto = "select SIDGruppoSupporto, DescrizioneGruppoSupporto,"
                Stringa_SQL_GruppiSupporto = Stringa_SQL_GruppiSupporto & _
                                             "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione_internal.ToString & "'," & _
                                             "         '" & SIDTipoProblema1OperazioneGoTo_internal.ToString & "'," & _
                                             "         '" & SIDTipoProblema2OperazioneGoTo_internal.ToString & "'," & _
                                             "         '" & SIDTipoProblema3OperazioneGoTo_internal.ToString & "'," & _
                                             "         SIDTipoGruppoSupporto1," & _
                                             "         SIDTipoGruppoSupporto2," & _
                                             "         SIDGruppoSupporto)"
                Stringa_SQL_GruppiSupporto = Stringa_SQL_GruppiSupporto & _
                                             "  from GruppiSupporto" & _
                                             "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'" & _
                                             "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'" & _
                                             "    and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                ' There is no GUID_SISTEMA filter here, so the system group is sorted among the
                ' others by its description.
                Stringa_SQL_GruppiSupporto = Stringa_SQL_GruppiSupporto & "  order by DescrizioneGruppoSupporto"

                Comando = New SqlClient.SqlCommand(Stringa_SQL_GruppiSupporto, ConnessioneDB)

                Try
                    DR = Comando.ExecuteReader
                Catch Errore As Exception
                    MessaggioErrore = Errore.Message
                    SwErrore = True
                End Try

                If SwErrore = False Then
                    With DR
                        If .HasRows Then
                            Do While .Read
                                IndiceErrore = 0
                                SIDGruppoSupporto = .GetGuid(IndiceErrore)
                                IndiceErrore += 1
                                DescrizioneGruppoSupporto = Trim(.GetString(IndiceErrore))
                                IndiceErrore += 1
                                Dim SwAutorizzato As Boolean = .GetBoolean(IndiceErrore)
                                ' The authorisation flag is read before the suffix test, so the
                                ' system group gets its suffix only when the row is later found
                                ' authorised and added.
                                If SIDGruppoSupporto = GUID_SISTEMA Then
                                    DescrizioneGruppoSupporto &= " (" & My.Resources.Predefinito & ")"
                                End If
                                If SwAutorizzato = True Then
                                    SwTrovato = True
                                    OGS = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, "", "", "", "", "", "")
                                    item1 = New LanleRix.ImageControls.ImageControlItem
                                    item1.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                    item1.Text = DescrizioneGruppoSupporto
                                    item1.Tag = OGS
                                    Me.ImageComboGruppiSupporto.AddItem(item1)
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                End If
            End If
            ConnessioneDB.Close()
        Else
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        '****************************************************************
        '* Abilita o disabilita i controlli
        '****************************************************************
        If (SwErrore = True) Or (SwTrovato = False) Then
            Me.ImageComboGruppiSupporto.Enabled = False
            TextBoxNoteGruppoSupporto.Text = ""
            ImpostaBottoni()
        Else
            ' Index 0 is the first authorised group in description order, whatever was selected
            ' before.
            Me.ImageComboGruppiSupporto.SelectedIndex = 0
            Dim OGS2 As OggettoGruppoSupporto
            OGS2 = Me.ImageComboGruppiSupporto.SelectedItem.Tag
            VisualizzaValoriGruppoSupporto(OGS2.SIDTipoGruppoSupporto1, OGS2.SIDTipoGruppoSupporto2, OGS2.SIDGruppoSupporto)
            ImpostaBottoni()

        End If

        Return Not SwErrore

    End Function

    ''' <summary>
    ''' Shows in TextBoxNoteGruppoSupporto the notes of the group identified by the organisation and
    ''' the three SIDs. Unlike the loader, it shows no message on failure; it just leaves the box
    ''' empty.
    ''' </summary>
    Public Sub VisualizzaValoriGruppoSupporto(ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid)
        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim DR As SqlClient.SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim Stringa_SQL As String = ""
        Dim IndiceErrore As Integer = 0
        Dim DescrizioneGruppoSupporto As String = ""

        '----------------------------------------------------------------
        Dim SP As StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' The box is cleared before connecting, so a failed connection, a failed query or a
        ' missing row all leave it empty rather than showing the previous group's notes.
        TextBoxNoteGruppoSupporto.Text = ""
        '****************************************************
        '* Connessione al database
        '****************************************************
        ConnessioneDB = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            ConnessioneDB.Open()
        Catch Errore As Exception
            SwErrore = True
            MessaggioErrore = Errore.Message
        End Try

        If SwErrore = False Then
            '****************************************************************************
            '* Dichiara la query per la lettura delle note del gruppo supporto
            '****************************************************************************
            Stringa_SQL = "select NoteGruppoSupporto"
            ' The query selects only the notes column, which is why it is read at ordinal 0; the
            ' variable holding it is the description variable reused.
            Stringa_SQL = Stringa_SQL & "  from GruppiSupporto"
            Stringa_SQL = Stringa_SQL & "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            Stringa_SQL = Stringa_SQL & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
            Stringa_SQL = Stringa_SQL & "    and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
            Stringa_SQL = Stringa_SQL & "    and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
            Comando = New SqlClient.SqlCommand(Stringa_SQL, ConnessioneDB)

            Try
                DR = Comando.ExecuteReader
            Catch Errore As Exception
                MessaggioErrore = Errore.Message
                SwErrore = True
            End Try

            If SwErrore = False Then
                With DR
                    If .HasRows Then
                        ' If several rows matched, each one overwrites the value, so the text box
                        ' shows the notes of the last row read.
                        Do While .Read
                            IndiceErrore = 0
                            DescrizioneGruppoSupporto = Trim(.GetString(IndiceErrore))
                        Loop
                        TextBoxNoteGruppoSupporto.Text = DescrizioneGruppoSupporto
                    End If
                    .Close()
                End With
            End If
            ConnessioneDB.Close()
        End If

    End Sub

    ''' <summary>
    ''' Checks every GoTo operation already inserted against the current problem type and stops at
    ''' the first one whose solution type is not authorised. The result is stored in
    ''' SwAlmenoUnTipoSoluzioneVietato_internal as its inverse and returned. With an empty list it
    ''' returns True and clears the flag.
    ''' </summary>
    Public Function CaricaDatiAutorizzatiPerTipoProblema_ControlloCompatibilitàTipiSoluzioneGiàInseriti() As Boolean
        Dim SwTutteLeSoluzioniAutorizzate As Boolean = True
        Dim item1 As OperazioneGoTo
        If ListaOperazioniGoToGiàInserite_internal.Count > 0 Then
            For Each item1 In ListaOperazioniGoToGiàInserite_internal
                ' Operations with no level-1 solution type (GUID_NULLO) are not checked and count
                ' as authorised.
                If item1.SIDTipoSoluzione1 <> GUID_NULLO Then
                    If ControllaOperazioneGoToAutorizzata(item1) = False Then
                        SwTutteLeSoluzioniAutorizzate = False

                        ' A single forbidden operation is enough to decide the result, so the loop
                        ' stops there and the later operations are not queried.
                        Exit For
                    End If
                End If
            Next
        End If
        ' The shared flag is always the exact inverse of the return value, so callers can read
        ' either one.
        SwAlmenoUnTipoSoluzioneVietato_internal = Not SwTutteLeSoluzioniAutorizzate
        Return SwTutteLeSoluzioniAutorizzate
    End Function


    ''' <summary>
    ''' Asks FNTipoProblemaTipoSoluzioneAutorizzatoChiusura whether the operation's three
    ''' solution-type SIDs may close the current problem type. It opens a separate connection on
    ''' every call. Any failure while connecting or querying, or an empty result, leaves the result
    ''' at its initial False, so such cases count as not authorised.
    ''' </summary>
    Public Function ControllaOperazioneGoToAutorizzata(ByVal OperazioneGoTo As OperazioneGoTo) As Boolean

        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim DR As SqlClient.SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim Stringa_SQL As String = ""

        '----------------------------------------------------------------
        Dim SP As StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim SwAutorizzatoLivelloSoluzione1 As Boolean = False

        '****************************************************
        '* Connessione al database
        '****************************************************
        ConnessioneDB = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            ConnessioneDB.Open()
        Catch Errore As Exception
            SwErrore = True
            MessaggioErrore = Errore.Message
        End Try

        If SwErrore = False Then
            '****************************************************************************
            '* Dichiara la query per il controllo del tipo soluzione autorizzato
            '****************************************************************************

            Stringa_SQL = "select dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" & SIDOrganizzazione_internal.ToString & "'," & _
                             "         '" & SIDTipoProblema1OperazioneGoTo_internal.ToString & "'," & _
                             "         '" & SIDTipoProblema2OperazioneGoTo_internal.ToString & "'," & _
                             "         '" & SIDTipoProblema3OperazioneGoTo_internal.ToString & "'," & _
                             "         '" & OperazioneGoTo.SIDTipoSoluzione1.ToString & "'," & _
                            "         '" & OperazioneGoTo.SIDTipoSoluzione2.ToString & "'," & _
                            "         '" & OperazioneGoTo.SIDTipoSoluzione3.ToString & "')"

            ' The function gets the organisation, the three problem-type SIDs from the wizard
            ' state and the operation's three solution-type SIDs, all as string literals, and
            ' returns one scalar read as Boolean.
            Comando = New SqlClient.SqlCommand(Stringa_SQL, ConnessioneDB)

            Try
                DR = Comando.ExecuteReader
            Catch Errore As Exception
                MessaggioErrore = Errore.Message
                SwErrore = True
            End Try

            If SwErrore = False Then
                With DR
                    If .HasRows Then
                        ' A scalar select returns one row, so a single Read suffices; column 0 is
                        ' the function's result.
                        .Read()
                        SwAutorizzatoLivelloSoluzione1 = .GetBoolean(0)
                    End If
                    .Close()
                End With
            End If
            ConnessioneDB.Close()
        End If

        Return SwAutorizzatoLivelloSoluzione1

    End Function

#Region "Eventi collegati alle Operazioni GoTo già inserite"

    Private Sub ImageComboTipiSoluzione1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiSoluzione1.Load
    End Sub

    ''' <summary>
    ''' When the user picks a level-1 solution type, this handler shows its notes and stores its
    ''' SID. It then reloads the level-2 list for that SID, signals the change and refreshes the
    ''' buttons. The reload may in turn fire the level-2 handler below.
    ''' </summary>
    Private Sub ImageComboTipiSoluzione1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiSoluzione1.SelectedIndexChanged
        Dim OGTS1 As OggettoTipoSoluzione

        OGTS1 = Me.ImageComboTipiSoluzione1.SelectedItem.Tag
        TextBoxNoteTipoSoluzione1.Text = OGTS1.NoteTipoSoluzione1
        SIDTipoSoluzione1OperazioneFrom_internal = OGTS1.SIDTipoSoluzione1

        ' The level-2 list depends on the level-1 SID just stored, so it is reloaded before
        ' ValoriModificati is raised.
        UscitaOperazioneFrom_CaricaTipiSoluzione2(OGTS1.SIDTipoSoluzione1)

        RaiseEvent ValoriModificati()

        ImpostaBottoni()

    End Sub

    Private Sub ImageComboTipiSoluzione2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiSoluzione2.Load
    End Sub

    Private Sub ImageComboTipiSoluzione2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiSoluzione2.SelectedIndexChanged
        Dim OGTS2 As OggettoTipoSoluzione

        OGTS2 = Me.ImageComboTipiSoluzione2.SelectedItem.Tag
        TextBoxNoteTipoSoluzione2.Text = OGTS2.NoteTipoSoluzione2
        ' The level-2 item also carries its level-1 SID, and writing both keeps the stored pair
        ' consistent with the item chosen.
        SIDTipoSoluzione1OperazioneFrom_internal = OGTS2.SIDTipoSoluzione1
        SIDTipoSoluzione2OperazioneFrom_internal = OGTS2.SIDTipoSoluzione2

        ' Reloads the level-3 list for the chosen level-1/level-2 pair.
        UscitaOperazioneFrom_CaricaTipiSoluzione3(OGTS2.SIDTipoSoluzione1, OGTS2.SIDTipoSoluzione2)

        RaiseEvent ValoriModificati()

        ImpostaBottoni()

    End Sub
    Private Sub ImageComboTipiSoluzione3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiSoluzione3.Load
    End Sub
    ''' <summary>
    ''' The last level: all three stored SIDs are taken from the chosen item, and no further list is
    ''' loaded.
    ''' </summary>
    Private Sub ImageComboTipiSoluzione3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiSoluzione3.SelectedIndexChanged
        Dim OGTS3 As OggettoTipoSoluzione

        OGTS3 = Me.ImageComboTipiSoluzione3.SelectedItem.Tag
        TextBoxNoteTipoSoluzione3.Text = OGTS3.NoteTipoSoluzione3
        SIDTipoSoluzione1OperazioneFrom_internal = OGTS3.SIDTipoSoluzione1
        SIDTipoSoluzione2OperazioneFrom_internal = OGTS3.SIDTipoSoluzione2
        SIDTipoSoluzione3OperazioneFrom_internal = OGTS3.SIDTipoSoluzione3

        RaiseEvent ValoriModificati()

        ImpostaBottoni()

    End Sub

#End Region


#Region "Scelta operazione (Nuova GoTo o GoTo esistente)"
    ''' <summary>
    ''' Radio buttons in one group both raise CheckedChanged when the choice switches, so both
    ''' handlers read the state of both buttons. This way the two flags are correct whichever event
    ''' arrives first.
    ''' </summary>
    Private Sub RadioButtonSceltaOperazioneOperazioneNuova_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonSceltaOperazioneOperazioneNuova.CheckedChanged

        SwSceltaOperazioneOperazioneGoToNuova_internal = Me.RadioButtonSceltaOperazioneOperazioneNuova.Checked
        SwSceltaOperazioneOperazioneGoToEsistente_internal = Me.RadioButtonSceltaOperazioneOperazioneEsistente.Checked
        ' The combo of existing operation codes can be used only while the existing-operation
        ' option is checked.
        Me.ComboBoxCodiceOperazioneGoTo.Enabled = SwSceltaOperazioneOperazioneGoToEsistente_internal

        If SwSceltaOperazioneOperazioneGoToNuova_internal = True Then
            ' A new operation uses the code prepared in CodiceNuovaOperazioneGoTo_internal.
            CodiceOperazioneGoToSelezionato_internal = CodiceNuovaOperazioneGoTo_internal
        End If

        RaiseEvent ValoriModificati()

        ImpostaBottoni()

    End Sub

    Private Sub RadioButtonSceltaOperazioneOperazioneEsistente_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonSceltaOperazioneOperazioneEsistente.CheckedChanged

        SwSceltaOperazioneOperazioneGoToNuova_internal = Me.RadioButtonSceltaOperazioneOperazioneNuova.Checked
        SwSceltaOperazioneOperazioneGoToEsistente_internal = Me.RadioButtonSceltaOperazioneOperazioneEsistente.Checked
        Me.ComboBoxCodiceOperazioneGoTo.Enabled = SwSceltaOperazioneOperazioneGoToEsistente_internal

        If SwSceltaOperazioneOperazioneGoToEsistente_internal = True Then
            ' The combo items expose the operation object through value, and its CodiceOperazione
            ' becomes the selected code.
            Dim OCOGT As OggettoOperazione = Me.ComboBoxCodiceOperazioneGoTo.SelectedItem.value
            CodiceOperazioneGoToSelezionato_internal = OCOGT.CodiceOperazione
        End If

        RaiseEvent ValoriModificati()

        ImpostaBottoni()
    End Sub

    Private Sub ComboBoxCodiceOperazioneGoTo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxCodiceOperazioneGoTo.SelectedIndexChanged
        ' A change in the code combo updates the selected code only when the existing-operation
        ' option is checked. Otherwise the new-operation code stays, but the change is still
        ' signalled.
        If Me.RadioButtonSceltaOperazioneOperazioneEsistente.Checked = True Then
            Dim OCOGT As OggettoOperazione = Me.ComboBoxCodiceOperazioneGoTo.SelectedItem.value
            CodiceOperazioneGoToSelezionato_internal = OCOGT.CodiceOperazione
        End If

        RaiseEvent ValoriModificati()

        ImpostaBottoni()

    End Sub

    ''' <summary>
    ''' Title and notes changes only signal the edit; they update no stored field and do not call
    ''' ImpostaBottoni.
    ''' </summary>
    Private Sub TextBoxTitoloOperazione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTitoloOperazione.TextChanged
        RaiseEvent ValoriModificati()
    End Sub

    Private Sub TextBoxNoteOperazione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteOperazione.TextChanged
        RaiseEvent ValoriModificati()
    End Sub

#End Region

#Region "Modifica tipi problema"

    Private Sub ImageComboTipiProblema1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiProblema1.Load

    End Sub

    ''' <summary>
    ''' Changing the level-1 problem type resets the wizard's values, so the first change asks for
    ''' confirmation. If the user declines, the combo is set back to the item matching the stored
    ''' SID.
    ''' </summary>
    Private Sub ImageComboTipiProblema1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiProblema1.SelectedIndexChanged
        Dim DialogRes As DialogResult = Windows.Forms.DialogResult.Yes
        Dim IMITP1 As OggettoTipoProblema
        Dim i As Integer = 0

        ' Setting SelectedIndex during a revert fires this handler again. This flag makes that
        ' nested call only reset the flag, so no second dialog or reload happens.
        If SwModificaComboBoxTipoProblema1InAnnullamento_internal = False Then
            If SwAvvisoModificaTipoProblemaVisualizzato_internal = False Then
                ' The question appears only while no problem-type change has been confirmed yet;
                ' after one Yes, later changes proceed without asking.
                DialogRes = MsgBox(My.Resources.La_modifica_del_tipo_di_problema_comporta_il_ripristino_di_tutti_i_valori_al_livello_predefinito & ". " & _
                                   My.Resources.Vuoi_proseguire, _
                                   MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                   My.Resources.Attenzione)
            Else
                DialogRes = Windows.Forms.DialogResult.Yes
            End If
            If DialogRes = Windows.Forms.DialogResult.Yes Then
                AttivaPrimoFocus()

                ' This flag is shared with the level-2 handler, so confirming at either level
                ' stops both from asking again.
                SwAvvisoModificaTipoProblemaVisualizzato_internal = True
                ' Resetting these two flags lets the warnings about no usable contract or support
                ' group appear again for the new problem type.
                SwAvvisoNessunContrattoUtilizzabileGiàVisualizzato_internal = False
                SwAvvisoNessunGruppoSupportoUtilizzabileGiàVisualizzato_internal = False
                IMITP1 = Me.ImageComboTipiProblema1.SelectedItem.Tag
                TextBoxNoteTipoProblema1.Text = IMITP1.NoteTipoProblema1
                SIDTipoProblema1OperazioneGoTo_internal = IMITP1.SIDTipoProblema1
                ' The level-2 list depends on the new level-1 SID.
                CaricaTipiProblema2NuovaOperazioneGoTo(IMITP1.SIDTipoProblema1)
                RaiseEvent ValoriModificati()

                ImpostaBottoni()
            Else
                Dim IMITP2 As OggettoTipoProblema
                ' On No, the search looks for the item whose level-1 SID equals the one still
                ' stored, which the user's pick has not changed. If none matches, the flag stays
                ' False and the combo keeps the user's pick.
                For i = 0 To Me.ImageComboTipiProblema1.Items.Count - 1

                    IMITP2 = (Me.ImageComboTipiProblema1.Items(i).Tag)
                    If SIDTipoProblema1OperazioneGoTo_internal = IMITP2.SIDTipoProblema1 Then
                        ' The flag is set before SelectedIndex so that the event raised by that
                        ' assignment lands in the Else branch below.
                        SwModificaComboBoxTipoProblema1InAnnullamento_internal = True
                        Me.ImageComboTipiProblema1.SelectedIndex = i
                        Exit For
                    End If

                Next

            End If
        Else
            ' The nested event from the revert ends here, clearing the flag so the next real user
            ' change is handled normally.
            SwModificaComboBoxTipoProblema1InAnnullamento_internal = False
        End If
    End Sub

    Private Sub ImageComboTipiProblema2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiProblema2.Load
    End Sub

    ''' <summary>
    ''' Same confirm-or-revert flow as level 1, applied to the level-2 combo with its own revert
    ''' flag. On Yes it stores both level-1 and level-2 SIDs from the item and reloads the level-3
    ''' list.
    ''' </summary>
    Private Sub ImageComboTipiProblema2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiProblema2.SelectedIndexChanged
        Dim DialogRes As DialogResult = Windows.Forms.DialogResult.Yes
        Dim IMITP2 As OggettoTipoProblema
        Dim i As Integer = 0

        If SwModificaComboBoxTipoProblema2InAnnullamento_internal = False Then
            If SwAvvisoModificaTipoProblemaVisualizzato_internal = False Then
                DialogRes = MsgBox(My.Resources.La_modifica_del_tipo_di_problema_comporta_il_ripristino_di_tutti_i_valori_al_livello_predefinito & ". " & _
                                   My.Resources.Vuoi_proseguire, _
                                   MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                   My.Resources.Attenzione)
            Else
                DialogRes = Windows.Forms.DialogResult.Yes
            End If
            If DialogRes = Windows.Forms.DialogResult.Yes Then
                AttivaPrimoFocus()

                SwAvvisoModificaTipoProblemaVisualizzato_internal = True
                SwAvvisoNessunContrattoUtilizzabileGiàVisualizzato_internal = False
                SwAvvisoNessunGruppoSupportoUtilizzabileGiàVisualizzato_internal = False
                IMITP2 = Me.ImageComboTipiProblema2.SelectedItem.Tag
                TextBoxNoteTipoProblema2.Text = IMITP2.NoteTipoProblema2
                ' The item carries its parent level-1 SID, so storing both keeps the pair
                ' consistent with the rows the level-3 reload and the authorisation queries will
                ' use.
                SIDTipoProblema1OperazioneGoTo_internal = IMITP2.SIDTipoProblema1
                SIDTipoProblema2OperazioneGoTo_internal = IMITP2.SIDTipoProblema2
                CaricaTipiProblema3NuovaOperazioneGoTo(IMITP2.SIDTipoProblema1, IMITP2.SIDTipoProblema2)
                RaiseEvent ValoriModificati()

                ImpostaBottoni()
            Else
                Dim IMITP3 As OggettoTipoProblema
                For i = 0 To Me.ImageComboTipiProblema2.Items.Count - 1

                    IMITP3 = (Me.ImageComboTipiProblema2.Items(i).Tag)
                    ' The revert compares only the level-2 SID, so it selects the first item in
                    ' the current list with that SID.
                    If SIDTipoProblema2OperazioneGoTo_internal = IMITP3.SIDTipoProblema2 Then
                        SwModificaComboBoxTipoProblema2InAnnullamento_internal = True
                        Me.ImageComboTipiProblema2.SelectedIndex = i
                        Exit For
                    End If

                Next
            End If
        Else
            ' Clears the revert flag set above once the nested selection event has been absorbed.
            SwModificaComboBoxTipoProblema2InAnnullamento_internal = False
        End If
    End Sub

    Private Sub ImageComboTipiProblema3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiProblema3.Load
    End Sub

#End Region

End Class

#End Region
