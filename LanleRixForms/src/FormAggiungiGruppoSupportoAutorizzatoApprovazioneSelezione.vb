' Shows a modal picker where the user chooses a support-group path (first-level type, second-level
' type, group) to add as an approval authorization for a problem type at level 1, 2 or 3.
' ShowDialogConDati stores the organization, the problem SIDs and the preselection in shared
' fields, fills the first combo with the loader for the problem's level, and shows the form only
' if that load succeeded. Each selection change in a type combo calls the loader for the next
' combo down, so the lists are rebuilt top-down: type 1, then type 2, then group. Each loader
' queries SQL Server and keeps only the rows that the database authorization functions accept.
' ButtonOK_Click sends the three SIDs of the chosen group entry to the stored-procedure method for
' the level, and on success sets the flag that ShowDialogConDati returns.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

''' <summary>
''' Every loader adds an "all" entry first. When it queries, it then fetches the system row
''' (GUID_SISTEMA) and after it the other rows sorted by description, keeps a row only when its
''' authorization columns are True, and stores an OggettoGruppoSupporto in each item's Tag. The
''' selection handlers and ButtonOK_Click read back only these Tags, never the displayed text, so
''' the Tag contents decide what is finally recorded.
''' </summary>
Public Class FormAggiungiGruppoSupportoAutorizzatoApprovazioneSelezione

    ''' <summary>
    ''' Guards InizializzaControllo so its body runs once per form instance. After the first
    ''' ShowDialogConDati, the server, database, timeout, SP object and Icone stay as first set,
    ''' even if a later call on the same instance passes other values.
    ''' </summary>
    Dim SwControlloInizializzato As Boolean = False
    ''' <summary>
    ''' Server and database names, passed to LogiXSP.StringaConnessione by every loader and to the
    ''' SP method in ButtonOK_Click.
    ''' </summary>
    Dim NomeServer As String = ""
    Dim NomeDatabase As String = ""
    ''' <summary>
    ''' Timeout handed to the SP constructor in InizializzaControllo and in ButtonOK_Click. The 30
    ''' here is replaced by the caller's value before either SP is built, because both run only
    ''' after InizializzaControllo.
    ''' </summary>
    Dim ConnectionTimeOut As Int16 = 30

    ''' <summary>
    ''' Organization whose data is read. Every query filters on it, every authorization function
    ''' gets it as its first argument, and ButtonOK_Click sends it to the SP method.
    ''' </summary>
    Dim SIDOrganizzazione As Guid = GUID_NULLO
    ''' <summary>
    ''' These three SIDs decide the problem level. SIDTipoProblema2 = GUID_NULLO means level 1;
    ''' otherwise SIDTipoProblema3 = GUID_NULLO means level 2; otherwise level 3. For example,
    ''' SIDTipoProblema2 = GUID_NULLO with a non-null SIDTipoProblema3 is still level 1, and the
    ''' third SID is then never read. ShowDialogConDati, both type-combo handlers and ButtonOK_Click
    ''' apply this same test, so the fields must not change while the form is open.
    ''' </summary>
    Dim SIDTipoProblema1 As Guid = GUID_NULLO
    Dim SIDTipoProblema2 As Guid = GUID_NULLO
    Dim SIDTipoProblema3 As Guid = GUID_NULLO

    ''' <summary>
    ''' Preselection targets, set only in ShowDialogConDati. The type-1 loaders compare each listed
    ''' SID with the first target and the type-2 loaders with the second; GUID_NULLO selects the
    ''' "all" entry at index 0. The group combo has no target.
    ''' </summary>
    Dim SIDTipoGruppoSupporto1Selezionato As Guid = GUID_NULLO
    Dim SIDTipoGruppoSupporto2Selezionato As Guid = GUID_NULLO
    ''' <summary>
    ''' Result of the dialog. Each ShowDialogConDati resets it to False, and within this class only
    ''' a successful ButtonOK_Click sets it True.
    ''' </summary>
    Dim SwGruppoSupportoAggiunto As Boolean = False
    ''' <summary>
    ''' Kept as a field, unlike the type-1 lock flag, because a type-2 loader runs again on every
    ''' type-1 change, and each successful run sets the combo's Enabled from this value.
    ''' </summary>
    Dim SwTipoGruppoSupporto2Bloccato As Boolean = False

    ''' <summary>
    ''' Source of the combo images, with one image constant per level:
    ''' IMMAGINE_TIPO_GRUPPOSUPPORTO1, IMMAGINE_TIPO_GRUPPOSUPPORTO2 and IMMAGINE_GRUPPOSUPPORTO. It
    ''' is created in InizializzaControllo, so it stays Nothing until ShowDialogConDati has run.
    ''' </summary>
    Dim Icone As LanleRix.IconeHardware.Icone
    ''' <summary>
    ''' The loaders use this instance only for StringaConnessione. ButtonOK_Click builds its own SP
    ''' for the write.
    ''' </summary>
    Dim LogiXSP As LanleRix.StoredProcedures.SP

    ''' <summary>
    ''' The parameters shadow the fields of the same names, so the Me. prefix is what stores them.
    ''' The SP constructor below receives the parameter, which by then equals the field. A second
    ''' call on the same form skips the whole body.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)

        If Not SwControlloInizializzato Then
            SwControlloInizializzato = True

            Me.NomeServer = NomeServer
            Me.NomeDatabase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut

            LogiXSP = New SP(ConnectionTimeOut)
            Icone = New LanleRix.IconeHardware.Icone
        End If

    End Sub

    ''' <summary>
    ''' Entry point for callers, and the steps must run in this order. Initialization comes first
    ''' because the loaders use LogiXSP and Icone. The problem SIDs and preselection targets are
    ''' stored before the loader reads them. The locks are applied before loading, so the type-2
    ''' loader, reached through the type-1 selection handler, already finds
    ''' SwTipoGruppoSupporto2Bloccato set. The first-level lock flag is not stored; it only disables
    ''' the combo here.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                                      ByVal NomeDatabase As String, _
                                       ByVal ConnectionTimeOut As Int16, _
                                       ByVal SIDOrganizzazione As Guid, _
                                       ByVal SIDTipoProblema1 As Guid, _
                                       ByVal SIDTipoProblema2 As Guid, _
                                       ByVal SIDTipoProblema3 As Guid, _
                                       ByVal SIDTipoGruppoSupporto1Selezionato As Guid, _
                                       ByVal SwTipoGruppoSupporto1Bloccato As Boolean, _
                                       ByVal SIDTipoGruppoSupporto2Selezionato As Guid, _
                                       ByVal SwTipoGruppoSupporto2Bloccato As Boolean) As Boolean
        ''Verifico che il DataProvider sia stato inizializzato
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        ''Memorizzo il SID dell'organizzazione
        Me.SIDOrganizzazione = SIDOrganizzazione
        ' Cleared here so that a True from an earlier use of the same form instance cannot become
        ' this call's result.
        SwGruppoSupportoAggiunto = False
        Me.SIDTipoProblema1 = SIDTipoProblema1
        Me.SIDTipoProblema2 = SIDTipoProblema2
        Me.SIDTipoProblema3 = SIDTipoProblema3
        ' The type-1 loader chosen below compares its rows against this value to pick the starting
        ' index.
        Me.SIDTipoGruppoSupporto1Selezionato = SIDTipoGruppoSupporto1Selezionato
        ' A locked combo is still filled and preselected; it is only disabled. No loader sets
        ' Enabled back to True on a locked type combo, so a lock lasts as long as the form. If the
        ' preselected SID is not in the loaded list, the locked combo stays on the "all" entry and
        ' the user cannot change it.
        If SwTipoGruppoSupporto1Bloccato Then
            Me.ImageComboTipiGruppoSupporto1.Enabled = False
        End If
        ' It persists for the life of the form. Each time type 1 changes and the new type-2 list
        ' contains this SID, that entry is selected again; otherwise index 0 ("all") is selected.
        Me.SIDTipoGruppoSupporto2Selezionato = SIDTipoGruppoSupporto2Selezionato
        Me.SwTipoGruppoSupporto2Bloccato = SwTipoGruppoSupporto2Bloccato
        ' Same locking rule as the first combo: disabled only, and a good load re-enables it only
        ' when it is not locked.
        If SwTipoGruppoSupporto2Bloccato Then
            Me.ImageComboTipiGruppoSupporto2.Enabled = False
        End If
        ''Carico i tipi di gruppo di supporto di primo livello disponibili
        ''e visualizzo la finestra di dialogo
        If SIDTipoProblema2 = GUID_NULLO Then
            ''Caso di tipo problema 1
            If CaricaTipiGruppoSupporto1PerTipoProblema1() Then
                ' Modal call. Control returns here when the form closes, either through the Close
                ' in ButtonOK_Click after a successful write or by any other way of closing the
                ' form.
                ShowDialog()
            End If
        Else
            ' Levels 2 and 3 use separate first-combo loaders. They differ in which problem SIDs
            ' reach the two authorization functions.
            If SIDTipoProblema3 = GUID_NULLO Then
                ''Caso di tipo problema 2
                If CaricaTipiGruppoSupporto1PerTipoProblema2() Then
                    ShowDialog()
                End If
            Else
                ''Caso di tipo problema 3
                If CaricaTipiGruppoSupporto1PerTipoProblema3() Then
                    ShowDialog()
                End If
            End If
        End If
        ' False when the first combo failed to load, in which case the form was never shown. Also
        ' False when the form closed without a successful OK.
        Return SwGruppoSupportoAggiunto

    End Function

    ''' <summary>
    ''' Runs when ShowDialog first displays the form, which is after ShowDialogConDati has already
    ''' filled the first combo. It sets only captions, label backgrounds and tab order, and touches
    ''' no data or selections.
    ''' </summary>
    Private Sub FormAggiungiGruppoSupportoAutorizzato_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ''Globalizzazione dei controlli
        GlobalizzaControlli()

        ' The three caption labels get transparent backgrounds, so they show whatever lies behind
        ' them on the form.
        LabelDescrizioneTipoGruppoSupporto1.BackColor = Color.Transparent
        LabelDescrizioneTipoGruppoSupporto2.BackColor = Color.Transparent
        LabelDescrizioneGruppoSupporto.BackColor = Color.Transparent

        ' This local hides the form's own TabIndex property inside this method, so the lines below
        ' number the controls and leave the form alone. The resulting order is: type-1 combo 0,
        ' its notes 1, type-2 combo 2, its notes 3, group combo 4, its notes 5, OK 6, Annulla 7.
        Dim TabIndex As Integer = 0

        ImageComboTipiGruppoSupporto1.TabIndex = TabIndex
        TabIndex += 1
        TextBoxNoteTipoGruppoSupporto1.TabIndex = TabIndex
        TabIndex += 1
        ImageComboTipiGruppoSupporto2.TabIndex = TabIndex
        TabIndex += 1
        TextBoxNoteTipoGruppoSupporto2.TabIndex = TabIndex
        TabIndex += 1
        ImageComboGruppiSupporto.TabIndex = TabIndex
        TabIndex += 1
        TextBoxNoteGruppoSupporto.TabIndex = TabIndex

        TabIndex += 1
        ButtonOK.TabIndex = TabIndex
        TabIndex += 1
        ButtonAnnulla.TabIndex = TabIndex

    End Sub

    ''' <summary>
    ''' Sets the form caption, the three level labels and both buttons from My.Resources, so the
    ''' texts follow the resource culture in use. It is Public, so other code can call it again to
    ''' reapply the captions.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Selezionare_un_elemento
        LabelDescrizioneTipoGruppoSupporto1.Text = My.Resources.Tipo_di_gruppo_di_supporto_di_primo_livello
        LabelDescrizioneTipoGruppoSupporto2.Text = My.Resources.Tipo_di_gruppo_di_supporto_di_secondo_livello
        LabelDescrizioneGruppoSupporto.Text = My.Resources.Gruppo_supporto
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Fills the first combo for a problem at level 1. The list is, in order: index 0 "all groups
    ''' authorized for closing" with GUID_NULLO at every level; then the system type marked
    ''' "(Predefinito)" if it is authorized; then the other authorized types sorted by description.
    ''' Returns False on any failure and then disables all three combos and clears the notes. A
    ''' failed Open or a failed query shows a message box.
    ''' </summary>
    Public Function CaricaTipiGruppoSupporto1PerTipoProblema1() As Boolean
        ' Each call opens its own connection from LogiXSP.StringaConnessione. Once Open has
        ' succeeded, the connection is closed before the method returns, even when one of the
        ' queries failed.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim SQLstr As String
        Dim DescrizioneErrore As String = ""
        ' -1 means no listed SID matched SIDTipoGruppoSupporto1Selezionato. The end of the method
        ' then falls back to index 0.
        Dim IndexSelezionato As Integer = -1
        ' Count is the index of the item just added, given that the combo starts empty: "all" is
        ' 0, each accepted row adds 1, and rejected rows add nothing. Example: system type
        ' rejected, then sorted rows A (accepted), B (rejected), C (accepted) give A index 1 and C
        ' index 2.
        Dim Count As Integer = 0
        Dim SIDTipoGruppoSupporto1 As Guid
        Dim DescrizioneTipoGruppoSupporto1 As String = ""
        Dim NoteTipoGruppoSupporto1 As String = ""

        ''Istanzio l'oggetto Connection
        Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        ''Apro la connessione con il database
        Try
            Connessione.Open()
        Catch ex As Exception
            ' Here the Open failure is only recorded. The message box appears once, in the error
            ' block at the end, with this text.
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try

        If Not SwErrore Then

            Dim Img As LanleRix.ImageControls.ImageControlItem

            ' The "all" entry carries GUID_NULLO at all three levels and is added only after Open
            ' succeeded. When it is selected, the handler passes GUID_NULLO down, and the type-2
            ' and group loaders each list only their own "all" entry without querying. OK would
            ' then record three GUID_NULLO values.
            Dim OggettoGruppoSupportoTutti As New OggettoGruppoSupporto(GUID_NULLO, _
                                                                  GUID_NULLO, _
                                                                  GUID_NULLO, _
                                                                  My.Resources.TUTTI_I_GRUPPI_AUTORIZZATI_ALLA_CHIUSURA, _
                                                                  "", _
                                                                  "", _
                                                                  My.Resources.TUTTI_I_GRUPPI_AUTORIZZATI_ALLA_CHIUSURA, _
                                                                  "", _
                                                                  "")
            Img = New LanleRix.ImageControls.ImageControlItem()
            Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
            Img.Text = OggettoGruppoSupportoTutti.DescrizioneTipoGruppoSupporto1
            Img.Tag = OggettoGruppoSupportoTutti
            ImageComboTipiGruppoSupporto1.AddItem(Img)
            Count = 0
            ' A GUID_NULLO preselection picks this entry at index 0.
            If SIDTipoGruppoSupporto1Selezionato = GUID_NULLO Then IndexSelezionato = Count

            ''Verifica se il gruppo di supporto generico &egraveautorizzato
            Sqlstr = "select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1,"
            ' At level 1 only the closing-authorization function is queried. It gets the
            ' organization, SIDTipoProblema1 and GUID_NULLO for problem levels 2 and 3. It then
            ' gets the row's own SIDTipoGruppoSupporto1 column and GUID_NULLO for both lower group
            ' levels, so it is evaluated once per row of TipiGruppoSupporto1. Its result is column
            ' 3.
            Sqlstr = Sqlstr & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
            Sqlstr = Sqlstr & "         '" & SIDTipoProblema1.ToString() & "',"
            Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "',"
            Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "',"
            Sqlstr = Sqlstr & "         SIDTipoGruppoSupporto1,"
            Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "',"
            Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "')"
            Sqlstr = Sqlstr & "  from TipiGruppoSupporto1"
            Sqlstr = Sqlstr & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
            ' This first query fetches only the organization's system type, so that type is placed
            ' right after "all" and ahead of the alphabetical rest.
            Sqlstr = Sqlstr & "    and SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString() & "'"
            Comando = New SqlCommand(Sqlstr, Connessione)
            Try
                DataReader = Comando.ExecuteReader()
            Catch ex As Exception
                DescrizioneErrore = ex.Message
                SwErrore = True
            End Try
            If Not SwErrore Then
                With DataReader
                    ' Only the first row is read. An empty result adds nothing and leaves Count at
                    ' 0.
                    If .HasRows Then
                        Dim NField As Integer

                        .Read()
                        NField = 0
                        SIDTipoGruppoSupporto1 = .GetGuid(NField)
                        NField += 1
                        ' The description is trimmed of outer spaces and the localized
                        ' "Predefinito" word is appended in parentheses. This marks the system
                        ' entry in the combo text only; its SID is unchanged.
                        DescrizioneTipoGruppoSupporto1 = Trim(.GetString(NField)) & " (" & My.Resources.Predefinito & ")"
                        NField += 1
                        NoteTipoGruppoSupporto1 = Trim(.GetString(NField))
                        NField += 1
                        ' When the closing-authorization result is False, the system type is left
                        ' out and Count stays 0, so the first sorted row becomes index 1.
                        If .GetBoolean(NField) Then
                            ' The system entry's Tag holds GUID_SISTEMA in all three SID slots,
                            ' while ordinary rows put GUID_NULLO below level 1. Only its type-1
                            ' SID and type-1 notes are read later, by the type-1 selection
                            ' handler, which passes GUID_SISTEMA to the type-2 loader.
                            Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(GUID_SISTEMA, _
                                                                  GUID_SISTEMA, _
                                                                  GUID_SISTEMA, _
                                                                  DescrizioneTipoGruppoSupporto1, _
                                                                  "", _
                                                                  "", _
                                                                  NoteTipoGruppoSupporto1, _
                                                                  "", _
                                                                  "")
                            Img = New LanleRix.ImageControls.ImageControlItem()
                            Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                            Img.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto1
                            Img.Tag = OggettoGruppoSupporto
                            ImageComboTipiGruppoSupporto1.AddItem(Img)
                            Count += 1
                            If SIDTipoGruppoSupporto1Selezionato = SIDTipoGruppoSupporto1 Then IndexSelezionato = Count
                        End If
                    End If
                    ' The reader must be closed before the next ExecuteReader on the same
                    ' connection. SqlClient allows only one open reader per connection unless
                    ' multiple active result sets are enabled.
                    .Close()
                End With

                ' Second query: all other types of the organization, sorted by description. Its
                ' where clause excludes GUID_SISTEMA, so the system type cannot also appear among
                ' the sorted rows.
                Sqlstr = "select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1,"
                Sqlstr = Sqlstr & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                Sqlstr = Sqlstr & "         '" & SIDTipoProblema1.ToString() & "',"
                Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "',"
                Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "',"
                Sqlstr = Sqlstr & "         SIDTipoGruppoSupporto1,"
                Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "',"
                Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "')"
                Sqlstr = Sqlstr & "  from TipiGruppoSupporto1"
                Sqlstr = Sqlstr & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                Sqlstr = Sqlstr & "    and SIDTipoGruppoSupporto1 <> '" & GUID_SISTEMA.ToString() & "'"
                Sqlstr = Sqlstr & "  order by DescrizioneTipoGruppoSupporto1"
                Comando = New SqlCommand(Sqlstr, Connessione)
                Try
                    DataReader = Comando.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    SwErrore = True
                End Try
                If Not SwErrore Then
                    With DataReader
                        If .HasRows Then
                            Dim NField As Integer

                            ' Rows arrive already sorted, so after "all" and the optional system
                            ' entry, the combo follows the database's description order.
                            Do While .Read()
                                NField = 0
                                SIDTipoGruppoSupporto1 = .GetGuid(NField)
                                NField += 1
                                DescrizioneTipoGruppoSupporto1 = Trim(.GetString(NField))
                                NField += 1
                                NoteTipoGruppoSupporto1 = Trim(.GetString(NField))
                                NField += 1
                                ' A rejected row is skipped entirely, with no item and no Count
                                ' increment, so the indexes of later rows stay contiguous.
                                If .GetBoolean(NField) Then
                                    ' Ordinary rows keep GUID_NULLO in the type-2 and group slots
                                    ' of the Tag. No code in this class reads those two slots from
                                    ' a type-1 item.
                                    Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                                              GUID_NULLO, _
                                                              GUID_NULLO, _
                                                              DescrizioneTipoGruppoSupporto1, _
                                                              "", _
                                                              "", _
                                                              NoteTipoGruppoSupporto1, _
                                                              "", _
                                                              "")
                                    img = New LanleRix.ImageControls.ImageControlItem()
                                    img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                    img.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto1
                                    img.Tag = OggettoGruppoSupporto
                                    ImageComboTipiGruppoSupporto1.AddItem(img)
                                    Count += 1
                                    ' Preselection works by SID, not by text. Example: target B
                                    ' with items all 0, system 1, A 2, B 3 gives IndexSelezionato
                                    ' 3.
                                    If SIDTipoGruppoSupporto1Selezionato = SIDTipoGruppoSupporto1 Then IndexSelezionato = Count
                                End If
                            Loop
                        End If
                        .Close()
                    End With

                End If
            End If ''If Not SwErrore Then

            ''Chiudo la connessione con il database
            Connessione.Close()
        End If

        ''Se c'&egrave un errore bloccare i controlli
        If SwErrore Then
            ' Failure path: one message box with the text of the step that stopped the load,
            ' because every later step is skipped once SwErrore is set. ButtonOK is left alone
            ' here, because ShowDialogConDati does not show the form after a False return.
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ''Disabilito i controlli
            ImageComboTipiGruppoSupporto1.Enabled = False
            ImageComboTipiGruppoSupporto2.Enabled = False
            ImageComboGruppiSupporto.Enabled = False
            ''Svuoto le note
            TextBoxNoteTipoGruppoSupporto1.Text = ""
            TextBoxNoteTipoGruppoSupporto2.Text = ""
            TextBoxNoteGruppoSupporto.Text = ""
        Else
            ' On success, the preselected index is used, or index 0 ("all") when nothing matched.
            ' Changes of this selection are handled by
            ' ImageComboTipiGruppoSupporto1_SelectedIndexChanged, which fills the type-2 combo.
            If Not (IndexSelezionato = -1) Then
                ImageComboTipiGruppoSupporto1.SelectedIndex = IndexSelezionato
            Else
                ImageComboTipiGruppoSupporto1.SelectedIndex = 0
            End If
        End If
        ' On True, the combo holds at least the "all" entry and an item has been selected.
        Return Not SwErrore

    End Function

    ''' <summary>
    ''' Fills the type-2 combo for problem level 1 from the chosen type-1 SID. The type-2 combo and
    ''' the group combo are both cleared first, so nothing from an earlier type 1 survives. For
    ''' GUID_NULLO ("all" at level 1) only "all below this level" is listed and the database is not
    ''' opened. Otherwise the order is index 0 "all", the system type 2, then the sorted rest, built
    ''' like the first combo. Errors disable the type-2 combo, the group combo and OK, clear their
    ''' notes, and show the error.
    ''' </summary>
    Public Function CaricaTipiGruppoSupporto2PerTipiProblema1(ByVal SIDTipoGruppoSupporto1 As Guid) As Boolean
        ' Unlike the type-1 loader, this one opens a connection only when the given type-1 SID is
        ' not GUID_NULLO.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim SQLstr As String
        Dim IndexSelezionato As Integer = -1
        Dim Count As Integer = 0

        Dim SIDTipoGruppoSupporto2 As Guid
        Dim DescrizioneTipoGruppoSupporto2 As String = ""
        Dim NoteTipoGruppoSupporto2 As String = ""
        Dim Img As LanleRix.ImageControls.ImageControlItem

        ' Clearing the group combo here leaves it empty until the type-2 selection handler reloads
        ' it. If this load fails, it stays empty and is disabled below.
        ImageComboTipiGruppoSupporto2.Items.Clear()
        ImageComboGruppiSupporto.Items.Clear()

        ' With a GUID_NULLO type 1 the list holds a single entry. A non-null type-2 preselection
        ' then finds no match, IndexSelezionato stays -1, and the end of the method still selects
        ' index 0.
        If SIDTipoGruppoSupporto1 = GUID_NULLO Then
            SIDTipoGruppoSupporto2 = GUID_NULLO
            ' The "all" entry keeps the given type-1 SID (here GUID_NULLO) and GUID_NULLO below
            ' it. The same resource text goes into the type-2 description position and the type-2
            ' note position, so the notes box shows that text too.
            Dim OggettoGruppoSupportoTutti As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                          GUID_NULLO, _
                                          GUID_NULLO, _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                          "", _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                          "")
            Img = New LanleRix.ImageControls.ImageControlItem()
            Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
            Img.Text = OggettoGruppoSupportoTutti.DescrizioneTipoGruppoSupporto2
            Img.Tag = OggettoGruppoSupportoTutti
            ImageComboTipiGruppoSupporto2.AddItem(Img)
            Count = 0
            If SIDTipoGruppoSupporto2Selezionato = GUID_NULLO Then IndexSelezionato = Count
        Else
            ' Same "all" entry as the other branch, but carrying the real type-1 SID. Choosing it
            ' and then OK records that type 1 with GUID_NULLO for type 2 and group. It is added
            ' before Open, so the combo holds it even if the load fails.
            Dim OggettoGruppoSupportoTutti As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                          GUID_NULLO, _
                                          GUID_NULLO, _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                          "", _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                          "")
            Img = New LanleRix.ImageControls.ImageControlItem()
            Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
            Img.Text = OggettoGruppoSupportoTutti.DescrizioneTipoGruppoSupporto2
            Img.Tag = OggettoGruppoSupportoTutti
            ImageComboTipiGruppoSupporto2.AddItem(Img)
            Count = 0
            If SIDTipoGruppoSupporto2Selezionato = GUID_NULLO Then IndexSelezionato = Count

            ''Istanzio l'oggetto Connection
            Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
            ''Apro la connessione con il database
            Try
                ' A failed Open sets SwErrore, shows its message and skips both queries.
                Connessione.Open()
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not SwErrore Then

                ''Verifica se il gruppo di supporto generico &egrave autorizzato
                SQLstr = "select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2,"
                ' Level-1 closing check per type-2 row. It gets the organization,
                ' SIDTipoProblema1, GUID_NULLO twice, then the row's SIDTipoGruppoSupporto1 and
                ' SIDTipoGruppoSupporto2 columns, and GUID_NULLO for the group.
                SQLstr = SQLstr & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                SQLstr = SQLstr & "         '" & SIDTipoProblema1.ToString() & "',"
                SQLstr = SQLstr & "         '" & GUID_NULLO.ToString() & "',"
                SQLstr = SQLstr & "         '" & GUID_NULLO.ToString() & "',"
                SQLstr = SQLstr & "         SIDTipoGruppoSupporto1,"
                SQLstr = SQLstr & "         SIDTipoGruppoSupporto2,"
                SQLstr = SQLstr & "         '" & GUID_NULLO.ToString() & "')"
                SQLstr = SQLstr & "  from TipiGruppoSupporto2"
                SQLstr = SQLstr & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                ' Both queries are limited to the children of the chosen type 1. This first one
                ' also requires SIDTipoGruppoSupporto2 = GUID_SISTEMA, which selects the system
                ' type 2 under that type 1.
                SQLstr = SQLstr & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                SQLstr = SQLstr & "    and SIDTipoGruppoSupporto2 = '" & GUID_SISTEMA.ToString() & "'"
                Comando = New SqlCommand(SQLstr, Connessione)
                Try
                    DataReader = Comando.ExecuteReader()
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    SwErrore = True
                End Try
                If Not SwErrore Then
                    With DataReader
                        If .HasRows Then
                            Dim NField As Integer

                            ' Only the first row of the system query is read. If it is missing or
                            ' rejected, Count stays 0.
                            .Read()
                            NField = 0
                            SIDTipoGruppoSupporto2 = .GetGuid(NField)
                            NField += 1
                            DescrizioneTipoGruppoSupporto2 = Trim(.GetString(NField)) & " (" & My.Resources.Predefinito & ")"
                            NField += 1
                            NoteTipoGruppoSupporto2 = Trim(.GetString(NField))
                            NField += 1
                            If .GetBoolean(NField) Then
                                ' Unlike the type-1 system entry, this one carries the real type-1
                                ' SID and the type-2 SID just read, with GUID_NULLO only at group
                                ' level. The type-2 handler passes exactly these two SIDs to the
                                ' group loader.
                                Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                                                      SIDTipoGruppoSupporto2, _
                                                                      GUID_NULLO, _
                                                                      "", _
                                                                      DescrizioneTipoGruppoSupporto2, _
                                                                      "", _
                                                                      "", _
                                                                      NoteTipoGruppoSupporto2, _
                                                                      "")
                                Img = New LanleRix.ImageControls.ImageControlItem()
                                Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                Img.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
                                Img.Tag = OggettoGruppoSupporto
                                ImageComboTipiGruppoSupporto2.AddItem(Img)
                                Count += 1
                                ' Example: a GUID_SISTEMA target with an accepted system type 2
                                ' gives index 1.
                                If SIDTipoGruppoSupporto2Selezionato = SIDTipoGruppoSupporto2 Then IndexSelezionato = Count
                            End If
                        End If
                        .Close()
                    End With

                    SQLstr = "select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2,"
                    SQLstr = SQLstr & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                    SQLstr = SQLstr & "         '" & SIDTipoProblema1.ToString() & "',"
                    SQLstr = SQLstr & "         '" & GUID_NULLO.ToString() & "',"
                    SQLstr = SQLstr & "         '" & GUID_NULLO.ToString() & "',"
                    SQLstr = SQLstr & "         SIDTipoGruppoSupporto1,"
                    SQLstr = SQLstr & "         SIDTipoGruppoSupporto2,"
                    SQLstr = SQLstr & "         '" & GUID_NULLO.ToString() & "')"
                    SQLstr = SQLstr & "  from TipiGruppoSupporto2"
                    SQLstr = SQLstr & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                    SQLstr = SQLstr & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                    ' This query excludes the system type 2 fetched above and sorts the rest by
                    ' description.
                    SQLstr = SQLstr & "    and SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString() & "'"
                    SQLstr = SQLstr & "  order by DescrizioneTipoGruppoSupporto2"
                    Comando = New SqlCommand(SQLstr, Connessione)
                    Try
                        DataReader = Comando.ExecuteReader()
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        SwErrore = True
                    End Try
                    If Not SwErrore Then
                        With DataReader
                            If .HasRows Then
                                Dim NField As Integer

                                Do While .Read()
                                    NField = 0
                                    SIDTipoGruppoSupporto2 = .GetGuid(NField)
                                    NField += 1
                                    DescrizioneTipoGruppoSupporto2 = Trim(.GetString(NField))
                                    NField += 1
                                    NoteTipoGruppoSupporto2 = Trim(.GetString(NField))
                                    NField += 1
                                    ' Rejected rows are dropped without advancing Count.
                                    If .GetBoolean(NField) Then
                                        Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                                                      SIDTipoGruppoSupporto2, _
                                                                      GUID_NULLO, _
                                                                      "", _
                                                                      DescrizioneTipoGruppoSupporto2, _
                                                                      "", _
                                                                      "", _
                                                                      NoteTipoGruppoSupporto2, _
                                                                      "")
                                        Img = New LanleRix.ImageControls.ImageControlItem()
                                        Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                        Img.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
                                        Img.Tag = OggettoGruppoSupporto
                                        ImageComboTipiGruppoSupporto2.AddItem(Img)
                                        Count += 1
                                        ' Example: all 0, system rejected, B accepted 1, C
                                        ' accepted 2; a target of C gives 2.
                                        If SIDTipoGruppoSupporto2Selezionato = SIDTipoGruppoSupporto2 Then IndexSelezionato = Count
                                    End If
                                Loop
                            End If
                            .Close()
                        End With

                    End If
                End If ''If Not SwErrore Then

                ''Chiudo la connessione con il database
                Connessione.Close()

            End If
        End If

        ''Se c'&egrave un errore bloccare i controlli
        If SwErrore Then
            ''Disabilito i controlli
            ImageComboTipiGruppoSupporto2.Enabled = False
            ' On failure the type-2 combo keeps what was added before the error (at least "all")
            ' but is disabled, and the group combo stays empty. The message was already shown at
            ' the step that failed.
            ImageComboGruppiSupporto.Enabled = False
            ''Svuoto le note
            TextBoxNoteTipoGruppoSupporto2.Text = ""
            TextBoxNoteGruppoSupporto.Text = ""
            ' OK is disabled because the group combo is empty and ButtonOK_Click would have no
            ' selected Tag to read. Only a later successful group load enables it again.
            ButtonOK.Enabled = False
        Else
            ' Re-enables the combo after an earlier failure unless the caller locked it. On every
            ' successful load the lock flag decides.
            ImageComboTipiGruppoSupporto2.Enabled = Not SwTipoGruppoSupporto2Bloccato
            ' If the target is absent, for example a type 2 that belongs to another type 1, index
            ' 0 ("all") is chosen.
            If Not (IndexSelezionato = -1) Then
                ImageComboTipiGruppoSupporto2.SelectedIndex = IndexSelezionato
            Else
                ImageComboTipiGruppoSupporto2.SelectedIndex = 0
            End If
        End If

        Return Not SwErrore

    End Function

    ''' <summary>
    ''' Fills the group combo for problem level 1 from the two chosen group types. The group level
    ''' has no preselection: on success index 0 is always selected, and both the combo and OK are
    ''' enabled again, which undoes the disabling left by an earlier failed load. When type 2 is
    ''' GUID_NULLO, only the "all" entry is listed and no query runs, so OK stays usable for an
    ''' "all" choice. Errors disable the combo and OK and show the error.
    ''' </summary>
    Public Function CaricaGruppiSupportoPerTipiProblema1(ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid) As Boolean
        ' No Count or index is tracked here, because the group level has no preselection target.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim SQLstr As String

        Dim SIDGruppoSupporto As Guid
        Dim DescrizioneGruppoSupporto As String = ""
        Dim NoteGruppoSupporto As String = ""
        Dim Img As LanleRix.ImageControls.ImageControlItem

        ' Only the group combo is cleared; the two type combos above keep their items and
        ' selections.
        ImageComboGruppiSupporto.Items.Clear()

        If SIDTipoGruppoSupporto2 = GUID_NULLO Then
            SIDGruppoSupporto = GUID_NULLO
            ' The "all" entry copies the two chosen type SIDs and uses GUID_NULLO as group, so OK
            ' can still record the type choices. The resource text fills the group description and
            ' group note positions.
            Dim OggettoGruppoSupportoTutti As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                          SIDTipoGruppoSupporto2, _
                                          GUID_NULLO, _
                                          "", _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                          "", _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            Img = New LanleRix.ImageControls.ImageControlItem()
            Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
            Img.Text = OggettoGruppoSupportoTutti.DescrizioneGruppoSupporto
            Img.Tag = OggettoGruppoSupportoTutti
            ImageComboGruppiSupporto.AddItem(Img)
        Else
            ' Added before Open, so after a failed load the combo still holds this entry,
            ' disabled.
            Dim OggettoGruppoSupportoTutti As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                          SIDTipoGruppoSupporto2, _
                                          GUID_NULLO, _
                                          "", _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                          "", _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            Img = New LanleRix.ImageControls.ImageControlItem()
            Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
            Img.Text = OggettoGruppoSupportoTutti.DescrizioneGruppoSupporto
            Img.Tag = OggettoGruppoSupportoTutti
            ImageComboGruppiSupporto.AddItem(Img)

            ''Istanzio l'oggetto Connection
            Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
            ''Apro la connessione con il database
            Try
                Connessione.Open()
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not SwErrore Then

                ''Verifica se il gruppo di supporto generico &egrave autorizzato
                SQLstr = "select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto,"
                ' Here all three row columns (SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2,
                ' SIDGruppoSupporto) go to the closing function, so each group is checked with its
                ' full path under problem level 1.
                SQLstr = SQLstr & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                SQLstr = SQLstr & "         '" & SIDTipoProblema1.ToString() & "',"
                SQLstr = SQLstr & "         '" & GUID_NULLO.ToString() & "',"
                SQLstr = SQLstr & "         '" & GUID_NULLO.ToString() & "',"
                SQLstr = SQLstr & "         SIDTipoGruppoSupporto1,"
                SQLstr = SQLstr & "         SIDTipoGruppoSupporto2,"
                SQLstr = SQLstr & "         SIDGruppoSupporto)"
                SQLstr = SQLstr & "  from GruppiSupporto"
                SQLstr = SQLstr & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                SQLstr = SQLstr & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                SQLstr = SQLstr & "    and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString() & "'"
                ' Looks for the system group under the chosen pair of types.
                SQLstr = SQLstr & "    and SIDGruppoSupporto = '" & GUID_SISTEMA.ToString() & "'"
                Comando = New SqlCommand(SQLstr, Connessione)
                Try
                    DataReader = Comando.ExecuteReader()
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    SwErrore = True
                End Try
                If Not SwErrore Then
                    With DataReader
                        If .HasRows Then
                            Dim NField As Integer

                            ' Unlike the type loaders, this system query is read in a loop, so
                            ' every returned row is listed with the "Predefinito" suffix.
                            Do While .Read()
                                NField = 0
                                SIDGruppoSupporto = .GetGuid(NField)
                                NField += 1
                                DescrizioneGruppoSupporto = Trim(.GetString(NField)) & " (" & My.Resources.Predefinito & ")"
                                NField += 1
                                NoteGruppoSupporto = Trim(.GetString(NField))
                                NField += 1
                                ' Rejected groups are left out. No index is tracked, so nothing
                                ' else changes.
                                If .GetBoolean(NField) Then
                                    Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                                                          SIDTipoGruppoSupporto2, _
                                                                          SIDGruppoSupporto, _
                                                                          "", _
                                                                          "", _
                                                                          DescrizioneGruppoSupporto, _
                                                                          "", _
                                                                          "", _
                                                                          NoteGruppoSupporto)
                                    img = New LanleRix.ImageControls.ImageControlItem()
                                    img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                    img.Text = OggettoGruppoSupporto.DescrizioneGruppoSupporto
                                    img.Tag = OggettoGruppoSupporto
                                    ImageComboGruppiSupporto.AddItem(img)
                                End If
                            Loop
                        End If
                        .Close()
                    End With

                    ' Second query: the other groups under the same pair of types, sorted by
                    ' description.
                    SQLstr = "select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto,"
                    SQLstr = SQLstr & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                    SQLstr = SQLstr & "         '" & SIDTipoProblema1.ToString() & "',"
                    SQLstr = SQLstr & "         '" & GUID_NULLO.ToString() & "',"
                    SQLstr = SQLstr & "         '" & GUID_NULLO.ToString() & "',"
                    SQLstr = SQLstr & "         SIDTipoGruppoSupporto1,"
                    SQLstr = SQLstr & "         SIDTipoGruppoSupporto2,"
                    SQLstr = SQLstr & "         SIDGruppoSupporto)"
                    SQLstr = SQLstr & "  from GruppiSupporto"
                    SQLstr = SQLstr & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                    SQLstr = SQLstr & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                    SQLstr = SQLstr & "    and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString() & "'"
                    SQLstr = SQLstr & "    and SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString() & "'"
                    SQLstr = SQLstr & "  order by DescrizioneGruppoSupporto"
                    Comando = New SqlCommand(SQLstr, Connessione)
                    Try
                        DataReader = Comando.ExecuteReader()
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        SwErrore = True
                    End Try
                    If Not SwErrore Then
                        With DataReader
                            If .HasRows Then
                                Dim NField As Integer

                                Do While .Read()
                                    NField = 0
                                    SIDGruppoSupporto = .GetGuid(NField)
                                    NField += 1
                                    DescrizioneGruppoSupporto = Trim(.GetString(NField))
                                    NField += 1
                                    NoteGruppoSupporto = Trim(.GetString(NField))
                                    NField += 1
                                    If .GetBoolean(NField) Then
                                        Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                                                      SIDTipoGruppoSupporto2, _
                                                                      SIDGruppoSupporto, _
                                                                      "", _
                                                                      "", _
                                                                      DescrizioneGruppoSupporto, _
                                                                      "", _
                                                                      "", _
                                                                      NoteGruppoSupporto)
                                        Img = New LanleRix.ImageControls.ImageControlItem()
                                        Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                        Img.Text = OggettoGruppoSupporto.DescrizioneGruppoSupporto
                                        Img.Tag = OggettoGruppoSupporto
                                        ImageComboGruppiSupporto.AddItem(Img)
                                    End If
                                Loop
                            End If
                            .Close()
                        End With

                    End If
                End If ''If Not SwErrore Then

                ''Chiudo la connessione con il database
                Connessione.Close()

            End If
        End If

        ''Se c'&egrave un errore bloccare i controlli
        If SwErrore Then
            ''Disabilito i controlli
            ImageComboGruppiSupporto.Enabled = False
            ''Svuoto le note
            TextBoxNoteGruppoSupporto.Text = ""
            ' Failure path: the combo is disabled, its notes are cleared and OK is disabled, so no
            ' group can be submitted until a later group load succeeds.
            ButtonOK.Enabled = False
        Else
            ' Index 0 is "all". Its selection is handled by
            ' ImageComboGruppiSupporto_SelectedIndexChanged, which copies that entry's note into
            ' the notes box.
            ImageComboGruppiSupporto.SelectedIndex = 0
            ImageComboGruppiSupporto.Enabled = True
            ButtonOK.Enabled = True
        End If
        Return Not SwErrore

    End Function

    ''' <summary>
    ''' Fills the first combo for a problem at level 2. The layout is the same as
    ''' CaricaTipiGruppoSupporto1PerTipoProblema1, but every row carries two authorization results,
    ''' and only rows that pass both are listed. The "all" entry reads "all elements authorized for
    ''' the parent object" and has GUID_NULLO at every level. A failed Open or a failed query
    ''' shows a message box.
    ''' </summary>
    Public Function CaricaTipiGruppoSupporto1PerTipoProblema2() As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim SQLstr As String
        Dim DescrizioneErrore As String = ""
        Dim IndexSelezionato As Integer = -1
        Dim Count As Integer = 0
        Dim SIDTipoGruppoSupporto1 As Guid
        Dim DescrizioneTipoGruppoSupporto1 As String = ""
        Dim NoteTipoGruppoSupporto1 As String = ""
        ' The two authorization results of the current row. A row is listed only when both are
        ' True.
        Dim SwGruppoSupportoAutorizzatoChiusura As Boolean = False
        Dim SwGruppoSupportoAutorizzatoApprovazione As Boolean = False

        ''Istanzio l'oggetto Connection
        Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        ''Apro la connessione con il database
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try

        If Not SwErrore Then
            Dim Img As LanleRix.ImageControls.ImageControlItem

            ' The level-2 "all" text differs from level 1, but the Tag is the same: GUID_NULLO at
            ' all three levels.
            Dim OggettoGruppoSupportoTutti As New OggettoGruppoSupporto(GUID_NULLO, _
                                                                  GUID_NULLO, _
                                                                  GUID_NULLO, _
                                                                  My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE, _
                                                                  "", _
                                                                  "", _
                                                                  My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE, _
                                                                  "", _
                                                                  "")
            Img = New LanleRix.ImageControls.ImageControlItem()
            Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
            Img.Text = OggettoGruppoSupportoTutti.DescrizioneTipoGruppoSupporto1
            Img.Tag = OggettoGruppoSupportoTutti
            ImageComboTipiGruppoSupporto1.AddItem(Img)
            Count = 0
            If SIDTipoGruppoSupporto1Selezionato = GUID_NULLO Then IndexSelezionato = Count

            ''Verifica se il gruppo di supporto generico &egraveautorizzato
            Sqlstr = "select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1,"
            ' The closing check gets the problem path down to level 2: SIDTipoProblema1,
            ' SIDTipoProblema2, then GUID_NULLO.
            Sqlstr = Sqlstr & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
            Sqlstr = Sqlstr & "         '" & SIDTipoProblema1.ToString() & "',"
            Sqlstr = Sqlstr & "         '" & SIDTipoProblema2.ToString() & "',"
            Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "',"
            Sqlstr = Sqlstr & "         SIDTipoGruppoSupporto1,"
            Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "',"
            Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "'),"
            ' The approval check gets the problem path only to level 1: SIDTipoProblema1, then
            ' GUID_NULLO twice. Example: for problem path P1/P2 it asks about P1 alone, while the
            ' closing check asks about P1/P2.
            Sqlstr = Sqlstr & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString() & "',"
            Sqlstr = Sqlstr & "         '" & SIDTipoProblema1.ToString() & "',"
            Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "',"
            Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "',"
            Sqlstr = Sqlstr & "         SIDTipoGruppoSupporto1,"
            Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "',"
            Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "')"
            Sqlstr = Sqlstr & "  from TipiGruppoSupporto1"
            Sqlstr = Sqlstr & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
            Sqlstr = Sqlstr & "    and SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString() & "'"
            Comando = New SqlCommand(Sqlstr, Connessione)
            Try
                DataReader = Comando.ExecuteReader()
            Catch ex As Exception
                DescrizioneErrore = ex.Message
                SwErrore = True
            End Try
            If Not SwErrore Then
                With DataReader
                    If .HasRows Then
                        Dim NField As Integer

                        .Read()
                        NField = 0
                        SIDTipoGruppoSupporto1 = .GetGuid(NField)
                        NField += 1
                        DescrizioneTipoGruppoSupporto1 = .GetString(NField).Trim() & " (" & My.Resources.Predefinito & ")"
                        NField += 1
                        NoteTipoGruppoSupporto1 = .GetString(NField).Trim()
                        NField += 1
                        ' Columns 3 and 4 hold the closing and the approval result, in that order.
                        SwGruppoSupportoAutorizzatoChiusura = .GetBoolean(NField)
                        NField += 1
                        SwGruppoSupportoAutorizzatoApprovazione = .GetBoolean(NField)
                        ' Both must be True. Example: closing True and approval False leaves the
                        ' system type out and Count at 0.
                        If SwGruppoSupportoAutorizzatoChiusura And SwGruppoSupportoAutorizzatoApprovazione Then
                            ' As at level 1, the system entry carries GUID_SISTEMA in all three
                            ' slots.
                            Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(GUID_SISTEMA, _
                                                                  GUID_SISTEMA, _
                                                                  GUID_SISTEMA, _
                                                                  DescrizioneTipoGruppoSupporto1, _
                                                                  "", _
                                                                  "", _
                                                                  NoteTipoGruppoSupporto1, _
                                                                  "", _
                                                                  "")
                            Img = New LanleRix.ImageControls.ImageControlItem()
                            Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                            Img.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto1
                            Img.Tag = OggettoGruppoSupporto
                            ImageComboTipiGruppoSupporto1.AddItem(Img)
                            Count += 1
                            If SIDTipoGruppoSupporto1Selezionato = SIDTipoGruppoSupporto1 Then IndexSelezionato = Count
                        End If
                    End If
                    .Close()
                End With

                Sqlstr = "select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1,"
                Sqlstr = Sqlstr & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                Sqlstr = Sqlstr & "         '" & SIDTipoProblema1.ToString() & "',"
                Sqlstr = Sqlstr & "         '" & SIDTipoProblema2.ToString() & "',"
                Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "',"
                Sqlstr = Sqlstr & "         SIDTipoGruppoSupporto1,"
                Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "',"
                Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "'),"
                Sqlstr = Sqlstr & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString() & "',"
                Sqlstr = Sqlstr & "         '" & SIDTipoProblema1.ToString() & "',"
                Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "',"
                Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "',"
                Sqlstr = Sqlstr & "         SIDTipoGruppoSupporto1,"
                Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "',"
                Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "')"
                Sqlstr = Sqlstr & "  from TipiGruppoSupporto1"
                Sqlstr = Sqlstr & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                Sqlstr = Sqlstr & "    and SIDTipoGruppoSupporto1 <> '" & GUID_SISTEMA.ToString() & "'"
                Sqlstr = Sqlstr & "  order by DescrizioneTipoGruppoSupporto1"
                Comando = New SqlCommand(Sqlstr, Connessione)
                Try
                    DataReader = Comando.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    SwErrore = True
                End Try
                If Not SwErrore Then
                    With DataReader
                        If .HasRows Then
                            Dim NField As Integer

                            Do While .Read()
                                NField = 0
                                SIDTipoGruppoSupporto1 = .GetGuid(NField)
                                NField += 1
                                DescrizioneTipoGruppoSupporto1 = .GetString(NField).Trim()
                                NField += 1
                                NoteTipoGruppoSupporto1 = .GetString(NField).Trim()
                                NField += 1
                                SwGruppoSupportoAutorizzatoChiusura = .GetBoolean(NField)
                                NField += 1
                                SwGruppoSupportoAutorizzatoApprovazione = .GetBoolean(NField)
                                ' Each sorted row gets the same double test. Only rows that pass
                                ' it advance Count.
                                If SwGruppoSupportoAutorizzatoChiusura And SwGruppoSupportoAutorizzatoApprovazione Then
                                    Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                                              GUID_NULLO, _
                                                              GUID_NULLO, _
                                                              DescrizioneTipoGruppoSupporto1, _
                                                              "", _
                                                              "", _
                                                              NoteTipoGruppoSupporto1, _
                                                              "", _
                                                              "")
                                    Img = New LanleRix.ImageControls.ImageControlItem()
                                    Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                    Img.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto1
                                    Img.Tag = OggettoGruppoSupporto
                                    ImageComboTipiGruppoSupporto1.AddItem(Img)
                                    Count += 1
                                    If SIDTipoGruppoSupporto1Selezionato = SIDTipoGruppoSupporto1 Then IndexSelezionato = Count
                                End If
                            Loop
                        End If
                        .Close()
                    End With

                End If
            End If ''If Not SwErrore Then

            ''Chiudo la connessione con il database
            Connessione.Close()
        End If

        ''Se c'&egrave un errore bloccare i controlli
        If SwErrore Then
            ' One message box for whichever step failed. All three combos are disabled, since none
            ' of them can be filled.
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ''Disabilito i controlli
            ImageComboTipiGruppoSupporto1.Enabled = False
            ImageComboTipiGruppoSupporto2.Enabled = False
            ImageComboGruppiSupporto.Enabled = False
            ''Svuoto le note
            TextBoxNoteTipoGruppoSupporto1.Text = ""
            TextBoxNoteTipoGruppoSupporto2.Text = ""
            TextBoxNoteGruppoSupporto.Text = ""
        Else
            If Not (IndexSelezionato = -1) Then
                ImageComboTipiGruppoSupporto1.SelectedIndex = IndexSelezionato
            Else
                ImageComboTipiGruppoSupporto1.SelectedIndex = 0
            End If
        End If
        Return Not SwErrore

    End Function

    ''' <summary>
    ''' Level-2 counterpart of CaricaTipiGruppoSupporto2PerTipiProblema1. It clears the type-2 and
    ''' group combos and lists "all" alone for a GUID_NULLO type 1. Otherwise it lists "all", the
    ''' system type 2 and the sorted rest, each kept only when both authorization columns are True.
    ''' Errors are shown where they occur, then the type-2 and group combos and OK are disabled. On
    ''' success the type-2 combo is re-enabled unless locked, and the preselected type 2 or index 0
    ''' is selected.
    ''' </summary>
    Public Function CaricaTipiGruppoSupporto2PerTipiProblema2(ByVal SIDTipoGruppoSupporto1 As Guid) As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim SQLstr As String
        Dim IndexSelezionato As Integer = -1
        Dim Count As Integer = 0

        Dim SIDTipoGruppoSupporto2 As Guid
        Dim DescrizioneTipoGruppoSupporto2 As String = ""
        Dim NoteTipoGruppoSupporto2 As String = ""
        Dim SwGruppoSupportoAutorizzatoChiusura As Boolean = False
        Dim SwGruppoSupportoAutorizzatoApprovazione As Boolean = False
        Dim Img As LanleRix.ImageControls.ImageControlItem

        ' Emptying the group combo here leaves it for the type-2 handler to refill.
        ImageComboTipiGruppoSupporto2.Items.Clear()
        ImageComboGruppiSupporto.Items.Clear()

        ' No database access happens in this branch.
        If SIDTipoGruppoSupporto1 = GUID_NULLO Then
            SIDTipoGruppoSupporto2 = GUID_NULLO
            Dim OggettoGruppoSupportoTutti As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                          GUID_NULLO, _
                                          GUID_NULLO, _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                          "", _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                          "")
            Img = New LanleRix.ImageControls.ImageControlItem()
            Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
            Img.Text = OggettoGruppoSupportoTutti.DescrizioneTipoGruppoSupporto2
            Img.Tag = OggettoGruppoSupportoTutti
            ImageComboTipiGruppoSupporto2.AddItem(Img)
            Count = 0
            If SIDTipoGruppoSupporto2Selezionato = GUID_NULLO Then IndexSelezionato = Count
        Else
            Dim OggettoGruppoSupportoTutti As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                          GUID_NULLO, _
                                          GUID_NULLO, _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                          "", _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                          "")
            Img = New LanleRix.ImageControls.ImageControlItem()
            Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
            Img.Text = OggettoGruppoSupportoTutti.DescrizioneTipoGruppoSupporto2
            Img.Tag = OggettoGruppoSupportoTutti
            ImageComboTipiGruppoSupporto2.AddItem(Img)
            Count = 0
            If SIDTipoGruppoSupporto2Selezionato = GUID_NULLO Then IndexSelezionato = Count

            ''Istanzio l'oggetto Connection
            Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
            ''Apro la connessione con il database
            Try
                Connessione.Open()
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not SwErrore Then
                ''Verifica se il gruppo di supporto generico &egrave autorizzato
                SQLstr = "select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2,"
                ' Closing check with SIDTipoProblema1, SIDTipoProblema2, GUID_NULLO for problem
                ' level 3, and the row's two type columns.
                SQLstr = SQLstr & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                SQLstr = SQLstr & "        '" & SIDTipoProblema1.ToString() & "',"
                SQLstr = SQLstr & "        '" & SIDTipoProblema2.ToString() & "',"
                SQLstr = SQLstr & "        '" & GUID_NULLO.ToString() & "',"
                SQLstr = SQLstr & "        SIDTipoGruppoSupporto1,"
                SQLstr = SQLstr & "        SIDTipoGruppoSupporto2,"
                SQLstr = SQLstr & "        '" & GUID_NULLO.ToString() & "'),"
                ' Approval check with SIDTipoProblema1 only and GUID_NULLO for problem levels 2
                ' and 3, on the same type pair.
                SQLstr = SQLstr & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString() & "',"
                SQLstr = SQLstr & "        '" & SIDTipoProblema1.ToString() & "',"
                SQLstr = SQLstr & "        '" & GUID_NULLO.ToString() & "',"
                SQLstr = SQLstr & "        '" & GUID_NULLO.ToString() & "',"
                SQLstr = SQLstr & "        SIDTipoGruppoSupporto1,"
                SQLstr = SQLstr & "        SIDTipoGruppoSupporto2,"
                SQLstr = SQLstr & "        '" & GUID_NULLO.ToString() & "')"
                SQLstr = SQLstr & "  from TipiGruppoSupporto2"
                SQLstr = SQLstr & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                SQLstr = SQLstr & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                SQLstr = SQLstr & "    and SIDTipoGruppoSupporto2 = '" & GUID_SISTEMA.ToString() & "'"
                Comando = New SqlCommand(SQLstr, Connessione)
                Try
                    DataReader = Comando.ExecuteReader()
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    SwErrore = True
                End Try
                If Not SwErrore Then
                    With DataReader
                        If .HasRows Then
                            Dim NField As Integer

                            .Read()
                            NField = 0
                            SIDTipoGruppoSupporto2 = .GetGuid(NField)
                            NField += 1
                            DescrizioneTipoGruppoSupporto2 = .GetString(NField).Trim() & " (" & My.Resources.Predefinito & ")"
                            NField += 1
                            NoteTipoGruppoSupporto2 = .GetString(NField).Trim()
                            NField += 1
                            SwGruppoSupportoAutorizzatoChiusura = .GetBoolean(NField)
                            NField += 1
                            SwGruppoSupportoAutorizzatoApprovazione = .GetBoolean(NField)
                            ' Example: closing True and approval True lists the system type 2 at
                            ' index 1 with the "Predefinito" suffix.
                            If SwGruppoSupportoAutorizzatoChiusura And SwGruppoSupportoAutorizzatoApprovazione Then
                                Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                                                      SIDTipoGruppoSupporto2, _
                                                                      GUID_NULLO, _
                                                                      "", _
                                                                      DescrizioneTipoGruppoSupporto2, _
                                                                      "", _
                                                                      "", _
                                                                      NoteTipoGruppoSupporto2, _
                                                                      "")
                                Img = New LanleRix.ImageControls.ImageControlItem()
                                Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                Img.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
                                Img.Tag = OggettoGruppoSupporto
                                ImageComboTipiGruppoSupporto2.AddItem(Img)
                                Count += 1
                                If SIDTipoGruppoSupporto2Selezionato = SIDTipoGruppoSupporto2 Then IndexSelezionato = Count
                            End If
                        End If
                        .Close()
                    End With

                    SQLstr = "select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2,"
                    SQLstr = SQLstr & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                    SQLstr = SQLstr & "        '" & SIDTipoProblema1.ToString() & "',"
                    SQLstr = SQLstr & "        '" & SIDTipoProblema2.ToString() & "',"
                    SQLstr = SQLstr & "        '" & GUID_NULLO.ToString() & "',"
                    SQLstr = SQLstr & "        SIDTipoGruppoSupporto1,"
                    SQLstr = SQLstr & "        SIDTipoGruppoSupporto2,"
                    SQLstr = SQLstr & "        '" & GUID_NULLO.ToString() & "'),"
                    SQLstr = SQLstr & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString() & "',"
                    SQLstr = SQLstr & "        '" & SIDTipoProblema1.ToString() & "',"
                    SQLstr = SQLstr & "        '" & GUID_NULLO.ToString() & "',"
                    SQLstr = SQLstr & "        '" & GUID_NULLO.ToString() & "',"
                    SQLstr = SQLstr & "        SIDTipoGruppoSupporto1,"
                    SQLstr = SQLstr & "        SIDTipoGruppoSupporto2,"
                    SQLstr = SQLstr & "        '" & GUID_NULLO.ToString() & "')"
                    SQLstr = SQLstr & "  from TipiGruppoSupporto2"
                    SQLstr = SQLstr & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                    SQLstr = SQLstr & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                    SQLstr = SQLstr & "    and SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString() & "'"
                    SQLstr = SQLstr & "  order by DescrizioneTipoGruppoSupporto2"
                    Comando = New SqlCommand(SQLstr, Connessione)
                    Try
                        DataReader = Comando.ExecuteReader()
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        SwErrore = True
                    End Try
                    If Not SwErrore Then
                        With DataReader
                            If .HasRows Then
                                Dim NField As Integer

                                Do While .Read()
                                    NField = 0
                                    SIDTipoGruppoSupporto2 = .GetGuid(NField)
                                    NField += 1
                                    DescrizioneTipoGruppoSupporto2 = .GetString(NField).Trim()
                                    NField += 1
                                    NoteTipoGruppoSupporto2 = .GetString(NField).Trim()
                                    NField += 1
                                    SwGruppoSupportoAutorizzatoChiusura = .GetBoolean(NField)
                                    NField += 1
                                    SwGruppoSupportoAutorizzatoApprovazione = .GetBoolean(NField)
                                    ' Rows that fail either check are dropped without changing
                                    ' Count.
                                    If SwGruppoSupportoAutorizzatoChiusura And SwGruppoSupportoAutorizzatoApprovazione Then
                                        Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                                                      SIDTipoGruppoSupporto2, _
                                                                      GUID_NULLO, _
                                                                      "", _
                                                                      DescrizioneTipoGruppoSupporto2, _
                                                                      "", _
                                                                      "", _
                                                                      NoteTipoGruppoSupporto2, _
                                                                      "")
                                        Img = New LanleRix.ImageControls.ImageControlItem()
                                        Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                        Img.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
                                        Img.Tag = OggettoGruppoSupporto
                                        ImageComboTipiGruppoSupporto2.AddItem(Img)
                                        Count += 1
                                        If SIDTipoGruppoSupporto2Selezionato = SIDTipoGruppoSupporto2 Then IndexSelezionato = Count
                                    End If
                                Loop
                            End If
                            .Close()
                        End With

                    End If
                End If ''If Not SwErrore Then

                ''Chiudo la connessione con il database
                Connessione.Close()

            End If
        End If

        ''Se c'&egrave un errore bloccare i controlli
        If SwErrore Then
            ''Disabilito i controlli
            ImageComboTipiGruppoSupporto2.Enabled = False
            ' On failure the group combo stays empty, because it was cleared at the start, and is
            ' disabled.
            ImageComboGruppiSupporto.Enabled = False
            ''Svuoto le note
            TextBoxNoteTipoGruppoSupporto2.Text = ""
            TextBoxNoteGruppoSupporto.Text = ""
            ' OK stays disabled until a later group load succeeds.
            ButtonOK.Enabled = False
        Else
            ' On success the lock flag decides Enabled, so a locked combo stays disabled even
            ' after a good load.
            ImageComboTipiGruppoSupporto2.Enabled = Not SwTipoGruppoSupporto2Bloccato
            If Not (IndexSelezionato = -1) Then
                ImageComboTipiGruppoSupporto2.SelectedIndex = IndexSelezionato
            Else
                ImageComboTipiGruppoSupporto2.SelectedIndex = 0
            End If
        End If

        Return Not SwErrore

    End Function

    ''' <summary>
    ''' Level-2 group loader. It clears the group combo and adds "all" with the chosen type SIDs.
    ''' When type 2 is not GUID_NULLO, it lists the system group and then the sorted rest, each only
    ''' if both checks pass: the closing check on the problem path to level 2 and the approval check
    ''' on the path to level 1. Unlike the level-1 and level-3 group loaders, it collects the error
    ''' text and shows it once at the end. Success selects index 0 and enables the combo and OK.
    ''' </summary>
    Public Function CaricaGruppiSupportoPerTipiProblema2(ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid) As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim SQLstr As String
        Dim DescrizioneErrore As String = ""

        Dim SIDGruppoSupporto As Guid
        Dim DescrizioneGruppoSupporto As String = ""
        Dim NoteGruppoSupporto As String = ""
        Dim SwGruppoSupportoAutorizzatoChiusura As Boolean = False
        Dim SwGruppoSupportoAutorizzatoApprovazione As Boolean = False
        Dim Img As LanleRix.ImageControls.ImageControlItem

        ImageComboGruppiSupporto.Items.Clear()

        ' GUID_NULLO as type 2 means "all" was chosen in the type-2 combo, so no query runs.
        If SIDTipoGruppoSupporto2 = GUID_NULLO Then
            SIDGruppoSupporto = GUID_NULLO
            Dim OggettoGruppoSupportoTutti As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                          SIDTipoGruppoSupporto2, _
                                          GUID_NULLO, _
                                          "", _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                          "", _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            Img = New LanleRix.ImageControls.ImageControlItem()
            Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
            Img.Text = OggettoGruppoSupportoTutti.DescrizioneGruppoSupporto
            Img.Tag = OggettoGruppoSupportoTutti
            ImageComboGruppiSupporto.AddItem(Img)
        Else
            Dim OggettoGruppoSupportoTutti As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                          SIDTipoGruppoSupporto2, _
                                          GUID_NULLO, _
                                          "", _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                          "", _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            Img = New LanleRix.ImageControls.ImageControlItem()
            Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
            Img.Text = OggettoGruppoSupportoTutti.DescrizioneGruppoSupporto
            Img.Tag = OggettoGruppoSupportoTutti
            ImageComboGruppiSupporto.AddItem(Img)

            ''Istanzio l'oggetto Connection
            Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
            ''Apro la connessione con il database
            Try
                Connessione.Open()
            Catch ex As Exception
                SwErrore = True
                DescrizioneErrore = ex.Message
            End Try

            If Not SwErrore Then
                ''Verifica se il gruppo di supporto generico &egrave autorizzato
                SQLstr = "select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto,"
                ' Closing check on the full group path, with SIDTipoProblema1 and
                ' SIDTipoProblema2.
                SQLstr = SQLstr & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                SQLstr = SQLstr & "        '" & SIDTipoProblema1.ToString() & "',"
                SQLstr = SQLstr & "        '" & SIDTipoProblema2.ToString() & "',"
                SQLstr = SQLstr & "        '" & GUID_NULLO.ToString() & "',"
                SQLstr = SQLstr & "        SIDTipoGruppoSupporto1,"
                SQLstr = SQLstr & "        SIDTipoGruppoSupporto2,"
                SQLstr = SQLstr & "        SIDGruppoSupporto),"
                ' Approval check on the same group path, but with the problem SIDs only down to
                ' level 1.
                SQLstr = SQLstr & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString() & "',"
                SQLstr = SQLstr & "        '" & SIDTipoProblema1.ToString() & "',"
                SQLstr = SQLstr & "        '" & GUID_NULLO.ToString() & "',"
                SQLstr = SQLstr & "        '" & GUID_NULLO.ToString() & "',"
                SQLstr = SQLstr & "        SIDTipoGruppoSupporto1,"
                SQLstr = SQLstr & "        SIDTipoGruppoSupporto2,"
                SQLstr = SQLstr & "        SIDGruppoSupporto)"
                SQLstr = SQLstr & "  from GruppiSupporto"
                SQLstr = SQLstr & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                SQLstr = SQLstr & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                SQLstr = SQLstr & "    and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString() & "'"
                SQLstr = SQLstr & "    and SIDGruppoSupporto = '" & GUID_SISTEMA.ToString() & "'"
                Comando = New SqlCommand(SQLstr, Connessione)
                Try
                    DataReader = Comando.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    SwErrore = True
                End Try
                If Not SwErrore Then
                    With DataReader
                        If .HasRows Then
                            Dim NField As Integer

                            ' Only the first row of the system query is read here, whereas the
                            ' level-1 group loader loops over it.
                            .Read()
                            NField = 0
                            SIDGruppoSupporto = .GetGuid(NField)
                            NField += 1
                            DescrizioneGruppoSupporto = .GetString(NField).Trim() & " (" & My.Resources.Predefinito & ")"
                            NField += 1
                            NoteGruppoSupporto = .GetString(NField).Trim()
                            NField += 1
                            SwGruppoSupportoAutorizzatoChiusura = .GetBoolean(NField)
                            NField += 1
                            SwGruppoSupportoAutorizzatoApprovazione = .GetBoolean(NField)
                            If SwGruppoSupportoAutorizzatoChiusura And SwGruppoSupportoAutorizzatoApprovazione Then
                                Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                                                      SIDTipoGruppoSupporto2, _
                                                                      SIDGruppoSupporto, _
                                                                      "", _
                                                                      "", _
                                                                      DescrizioneGruppoSupporto, _
                                                                      "", _
                                                                      "", _
                                                                      NoteGruppoSupporto)
                                Img = New LanleRix.ImageControls.ImageControlItem()
                                Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                Img.Text = OggettoGruppoSupporto.DescrizioneGruppoSupporto
                                Img.Tag = OggettoGruppoSupporto
                                ImageComboGruppiSupporto.AddItem(Img)
                            End If
                        End If
                        .Close()
                    End With

                    SQLstr = "select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto,"
                    SQLstr = SQLstr & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                    SQLstr = SQLstr & "        '" & SIDTipoProblema1.ToString() & "',"
                    SQLstr = SQLstr & "        '" & SIDTipoProblema2.ToString() & "',"
                    SQLstr = SQLstr & "        '" & GUID_NULLO.ToString() & "',"
                    SQLstr = SQLstr & "        SIDTipoGruppoSupporto1,"
                    SQLstr = SQLstr & "        SIDTipoGruppoSupporto2,"
                    SQLstr = SQLstr & "        SIDGruppoSupporto),"
                    SQLstr = SQLstr & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString() & "',"
                    SQLstr = SQLstr & "        '" & SIDTipoProblema1.ToString() & "',"
                    SQLstr = SQLstr & "        '" & GUID_NULLO.ToString() & "',"
                    SQLstr = SQLstr & "        '" & GUID_NULLO.ToString() & "',"
                    SQLstr = SQLstr & "        SIDTipoGruppoSupporto1,"
                    SQLstr = SQLstr & "        SIDTipoGruppoSupporto2,"
                    SQLstr = SQLstr & "        SIDGruppoSupporto)"
                    SQLstr = SQLstr & "  from GruppiSupporto"
                    SQLstr = SQLstr & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                    SQLstr = SQLstr & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                    SQLstr = SQLstr & "    and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString() & "'"
                    SQLstr = SQLstr & "    and SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString() & "'"
                    SQLstr = SQLstr & "  order by DescrizioneGruppoSupporto"
                    Comando = New SqlCommand(SQLstr, Connessione)
                    Try
                        DataReader = Comando.ExecuteReader()
                    Catch ex As Exception
                        DescrizioneErrore = ex.Message
                        SwErrore = True
                    End Try
                    If Not SwErrore Then
                        With DataReader
                            If .HasRows Then
                                Dim NField As Integer

                                Do While .Read()
                                    NField = 0
                                    SIDGruppoSupporto = .GetGuid(NField)
                                    NField += 1
                                    DescrizioneGruppoSupporto = .GetString(NField).Trim()
                                    NField += 1
                                    NoteGruppoSupporto = .GetString(NField).Trim()
                                    NField += 1
                                    SwGruppoSupportoAutorizzatoChiusura = .GetBoolean(NField)
                                    NField += 1
                                    SwGruppoSupportoAutorizzatoApprovazione = .GetBoolean(NField)
                                    ' Groups that fail either check are not listed.
                                    If SwGruppoSupportoAutorizzatoChiusura And SwGruppoSupportoAutorizzatoApprovazione Then
                                        Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                                                      SIDTipoGruppoSupporto2, _
                                                                      SIDGruppoSupporto, _
                                                                      "", _
                                                                      "", _
                                                                      DescrizioneGruppoSupporto, _
                                                                      "", _
                                                                      "", _
                                                                      NoteGruppoSupporto)
                                        Img = New LanleRix.ImageControls.ImageControlItem()
                                        Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                        Img.Text = OggettoGruppoSupporto.DescrizioneGruppoSupporto
                                        Img.Tag = OggettoGruppoSupporto
                                        ImageComboGruppiSupporto.AddItem(Img)
                                    End If
                                Loop
                            End If
                            .Close()
                        End With

                    End If
                End If ''If Not SwErrore Then

                ''Chiudo la connessione con il database
                Connessione.Close()

            End If
        End If

        ''Se c'&egrave un errore bloccare i controlli
        If SwErrore Then
            ' Shows the stored message once. The combo holds at least "all" but is disabled.
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ''Disabilito i controlli
            ImageComboGruppiSupporto.Enabled = False
            ''Svuoto le note
            TextBoxNoteGruppoSupporto.Text = ""
            ButtonOK.Enabled = False
        Else
            ' Index 0 is "all", and OK is usable right after success.
            ImageComboGruppiSupporto.SelectedIndex = 0
            ImageComboGruppiSupporto.Enabled = True
            ButtonOK.Enabled = True
        End If
        Return Not SwErrore

    End Function

    ''' <summary>
    ''' Submits the selection. It reads the three SIDs from the group combo's selected Tag, calls
    ''' the SP method for the problem level, then checks the SP's error state. The group Tag carries
    ''' the whole path because each group loader copies the chosen type SIDs into every group entry,
    ''' including "all".
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim LogiXSP As SP

        ' A new SP with the stored timeout performs the write. This local hides the field of the
        ' same name inside this method.
        LogiXSP = New SP(ConnectionTimeOut)
        ' Only the group combo is read; the type combos matter only through the SIDs copied into
        ' this Tag. Example: type 1 T, type-2 "all", group "all" gives (T, GUID_NULLO,
        ' GUID_NULLO).
        Dim OggettoGruppoSupporto As OggettoGruppoSupporto = ImageComboGruppiSupporto.SelectedItem.Tag
        If SIDTipoProblema2 = GUID_NULLO Then
            ' Level 1 passes the organization, SIDTipoProblema1 and the three group-path SIDs. The
            ' False argument is passed unchanged in every branch.
            LogiXSP.SPTipoProblema1AggiungiGruppoSupportoAutorizzatoApprovazione(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDTipoProblema1, OggettoGruppoSupporto.SIDTipoGruppoSupporto1, OggettoGruppoSupporto.SIDTipoGruppoSupporto2, OggettoGruppoSupporto.SIDGruppoSupporto)
        Else
            If SIDTipoProblema3 = GUID_NULLO Then
                ' Level 2 adds SIDTipoProblema2 before the group path.
                LogiXSP.SPTipoProblema2AggiungiGruppoSupportoAutorizzatoApprovazione(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, OggettoGruppoSupporto.SIDTipoGruppoSupporto1, OggettoGruppoSupporto.SIDTipoGruppoSupporto2, OggettoGruppoSupporto.SIDGruppoSupporto)
            Else
                ' Level 3 passes all three problem SIDs, then the group path.
                LogiXSP.SPTipoProblema3AggiungiGruppoSupportoAutorizzatoApprovazione(NomeServer, NomeDatabase, False, _
                                                                               SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                                                               OggettoGruppoSupporto.SIDTipoGruppoSupporto1, OggettoGruppoSupporto.SIDTipoGruppoSupporto2, OggettoGruppoSupporto.SIDGruppoSupporto)
            End If
        End If

        ' Failure is read from ErroreProcedura and DescrizioneErrore after the call. On failure
        ' the form stays open and SwGruppoSupportoAggiunto stays False, so another selection can
        ' be tried.
        If LogiXSP.ErroreProcedura Then
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            ' Set before Close, so ShowDialogConDati returns True once ShowDialog ends.
            SwGruppoSupportoAggiunto = True
            MsgBox(My.Resources.L_oggetto_è_stato_aggiunto_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
            ' Closing the form ends the modal ShowDialog in ShowDialogConDati.
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Fills the first combo for a problem at level 3. The layout is the same as the level-2
    ''' loader, including both authorization columns and the "all elements authorized for the parent
    ''' object" entry at index 0. The closing function receives all three problem types. A failed
    ''' Open or a failed query shows a message box.
    ''' </summary>
    Public Function CaricaTipiGruppoSupporto1PerTipoProblema3() As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim SQLstr As String = ""
        Dim DescrizioneErrore As String = ""
        Dim IndexSelezionato As Integer = -1
        Dim Count As Integer = 0
        Dim SIDTipoGruppoSupporto1 As Guid
        Dim DescrizioneTipoGruppoSupporto1 As String = ""
        Dim NoteTipoGruppoSupporto1 As String = ""
        Dim SwGruppoSupportoAutorizzatoChiusura As Boolean = False
        Dim SwGruppoSupportoAutorizzatoApprovazione As Boolean = False

        ''Istanzio l'oggetto Connection
        Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        ''Apro la connessione con il database
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try

        If Not SwErrore Then
            Dim Img As LanleRix.ImageControls.ImageControlItem

            ' Same "all" entry as at level 2, with GUID_NULLO at all three levels.
            Dim OggettoGruppoSupportoTutti As New OggettoGruppoSupporto(GUID_NULLO, _
                                                                  GUID_NULLO, _
                                                                  GUID_NULLO, _
                                                                  My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE, _
                                                                  "", _
                                                                  "", _
                                                                  My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE, _
                                                                  "", _
                                                                  "")
            Img = New LanleRix.ImageControls.ImageControlItem()
            Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
            Img.Text = OggettoGruppoSupportoTutti.DescrizioneTipoGruppoSupporto1
            Img.Tag = OggettoGruppoSupportoTutti
            ImageComboTipiGruppoSupporto1.AddItem(Img)
            Count = 0
            If SIDTipoGruppoSupporto1Selezionato = GUID_NULLO Then IndexSelezionato = Count

            ''Verifica se il gruppo di supporto generico &egraveautorizzato
            Sqlstr = "select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1,"
            ' Closing check with the full problem path: SIDTipoProblema1, SIDTipoProblema2 and
            ' SIDTipoProblema3.
            Sqlstr = Sqlstr & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
            Sqlstr = Sqlstr & "         '" & SIDTipoProblema1.ToString() & "',"
            Sqlstr = Sqlstr & "         '" & SIDTipoProblema2.ToString() & "',"
            Sqlstr = Sqlstr & "         '" & SIDTipoProblema3.ToString() & "',"
            Sqlstr = Sqlstr & "         SIDTipoGruppoSupporto1,"
            Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "',"
            Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "'),"
            ' Approval check with the path only to level 2 and GUID_NULLO at level 3. Example:
            ' problem path P1/P2/P3 asks approval for P1/P2.
            Sqlstr = Sqlstr & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString() & "',"
            Sqlstr = Sqlstr & "         '" & SIDTipoProblema1.ToString() & "',"
            Sqlstr = Sqlstr & "         '" & SIDTipoProblema2.ToString() & "',"
            Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "',"
            Sqlstr = Sqlstr & "         SIDTipoGruppoSupporto1,"
            Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "',"
            Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "')"
            Sqlstr = Sqlstr & "  from TipiGruppoSupporto1"
            Sqlstr = Sqlstr & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
            Sqlstr = Sqlstr & "    and SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString() & "'"
            Comando = New SqlCommand(Sqlstr, Connessione)
            Try
                DataReader = Comando.ExecuteReader()
            Catch ex As Exception
                DescrizioneErrore = ex.Message
                SwErrore = True
            End Try
            If Not SwErrore Then
                With DataReader
                    If .HasRows Then
                        Dim NField As Integer

                        .Read()
                        NField = 0
                        SIDTipoGruppoSupporto1 = .GetGuid(NField)
                        NField += 1
                        DescrizioneTipoGruppoSupporto1 = .GetString(NField).Trim() & " (" & My.Resources.Predefinito & ")"
                        NField += 1
                        NoteTipoGruppoSupporto1 = .GetString(NField).Trim()
                        NField += 1
                        SwGruppoSupportoAutorizzatoChiusura = .GetBoolean(NField)
                        NField += 1
                        SwGruppoSupportoAutorizzatoApprovazione = .GetBoolean(NField)
                        ' Both results must be True. Otherwise the system type is not offered, and
                        ' the first sorted row becomes index 1.
                        If SwGruppoSupportoAutorizzatoChiusura And SwGruppoSupportoAutorizzatoApprovazione Then
                            Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(GUID_SISTEMA, _
                                                                  GUID_SISTEMA, _
                                                                  GUID_SISTEMA, _
                                                                  DescrizioneTipoGruppoSupporto1, _
                                                                  "", _
                                                                  "", _
                                                                  NoteTipoGruppoSupporto1, _
                                                                  "", _
                                                                  "")
                            Img = New LanleRix.ImageControls.ImageControlItem()
                            Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                            Img.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto1
                            Img.Tag = OggettoGruppoSupporto
                            ImageComboTipiGruppoSupporto1.AddItem(Img)
                            Count += 1
                            If SIDTipoGruppoSupporto1Selezionato = SIDTipoGruppoSupporto1 Then IndexSelezionato = Count
                        End If
                    End If
                    .Close()
                End With

                Sqlstr = "select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1,"
                Sqlstr = Sqlstr & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                Sqlstr = Sqlstr & "         '" & SIDTipoProblema1.ToString() & "',"
                Sqlstr = Sqlstr & "         '" & SIDTipoProblema2.ToString() & "',"
                Sqlstr = Sqlstr & "         '" & SIDTipoProblema3.ToString() & "',"
                Sqlstr = Sqlstr & "         SIDTipoGruppoSupporto1,"
                Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "',"
                Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "'),"
                Sqlstr = Sqlstr & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString() & "',"
                Sqlstr = Sqlstr & "         '" & SIDTipoProblema1.ToString() & "',"
                Sqlstr = Sqlstr & "         '" & SIDTipoProblema2.ToString() & "',"
                Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "',"
                Sqlstr = Sqlstr & "         SIDTipoGruppoSupporto1,"
                Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "',"
                Sqlstr = Sqlstr & "         '" & GUID_NULLO.ToString() & "')"
                Sqlstr = Sqlstr & "  from TipiGruppoSupporto1"
                Sqlstr = Sqlstr & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                Sqlstr = Sqlstr & "    and SIDTipoGruppoSupporto1 <> '" & GUID_SISTEMA.ToString() & "'"
                Sqlstr = Sqlstr & "  order by DescrizioneTipoGruppoSupporto1"
                Comando = New SqlCommand(Sqlstr, Connessione)
                Try
                    DataReader = Comando.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    SwErrore = True
                End Try
                If Not SwErrore Then
                    With DataReader
                        If .HasRows Then
                            Dim NField As Integer

                            Do While .Read()
                                NField = 0
                                SIDTipoGruppoSupporto1 = .GetGuid(NField)
                                NField += 1
                                DescrizioneTipoGruppoSupporto1 = .GetString(NField).Trim()
                                NField += 1
                                NoteTipoGruppoSupporto1 = .GetString(NField).Trim()
                                NField += 1
                                SwGruppoSupportoAutorizzatoChiusura = .GetBoolean(NField)
                                NField += 1
                                SwGruppoSupportoAutorizzatoApprovazione = .GetBoolean(NField)
                                ' Each sorted row gets the same double check, and accepted rows
                                ' advance Count.
                                If SwGruppoSupportoAutorizzatoChiusura And SwGruppoSupportoAutorizzatoApprovazione Then
                                    Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                                              GUID_NULLO, _
                                                              GUID_NULLO, _
                                                              DescrizioneTipoGruppoSupporto1, _
                                                              "", _
                                                              "", _
                                                              NoteTipoGruppoSupporto1, _
                                                              "", _
                                                              "")
                                    Img = New LanleRix.ImageControls.ImageControlItem()
                                    Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                    Img.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto1
                                    Img.Tag = OggettoGruppoSupporto
                                    ImageComboTipiGruppoSupporto1.AddItem(Img)
                                    Count += 1
                                    If SIDTipoGruppoSupporto1Selezionato = SIDTipoGruppoSupporto1 Then IndexSelezionato = Count
                                End If
                            Loop
                        End If
                        .Close()
                    End With

                End If
            End If ''If Not SwErrore Then

            ''Chiudo la connessione con il database
            Connessione.Close()
        End If

        ''Se c'&egrave un errore bloccare i controlli
        If SwErrore Then
            ' One message box for the failed step, and all three combos are disabled.
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ''Disabilito i controlli
            ImageComboTipiGruppoSupporto1.Enabled = False
            ImageComboTipiGruppoSupporto2.Enabled = False
            ImageComboGruppiSupporto.Enabled = False
            ''Svuoto le note
            TextBoxNoteTipoGruppoSupporto1.Text = ""
            TextBoxNoteTipoGruppoSupporto2.Text = ""
            TextBoxNoteGruppoSupporto.Text = ""
        Else
            If Not (IndexSelezionato = -1) Then
                ImageComboTipiGruppoSupporto1.SelectedIndex = IndexSelezionato
            Else
                ImageComboTipiGruppoSupporto1.SelectedIndex = 0
            End If
        End If
        Return Not SwErrore

    End Function

    ''' <summary>
    ''' Fills the type-2 combo for a problem at level 3 from the chosen type-1 SID. Its behaviour is
    ''' the same as the type-2 loaders for levels 1 and 2: both lower combos are cleared, "all" sits
    ''' at index 0, the system type comes next and the sorted rest follows, and errors disable the
    ''' combos and OK and show the error.
    ''' </summary>
    Public Function CaricaTipiGruppoSupporto2PerTipiProblema3(ByVal SIDTipoGruppoSupporto1 As Guid) As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim SQLstr As String
        Dim IndexSelezionato As Integer = -1
        Dim Count As Integer = 0

        Dim SIDTipoGruppoSupporto2 As Guid
        Dim DescrizioneTipoGruppoSupporto2 As String = ""
        Dim NoteTipoGruppoSupporto2 As String = ""
        Dim SwGruppoSupportoAutorizzatoChiusura As Boolean = False
        Dim SwGruppoSupportoAutorizzatoApprovazione As Boolean = False
        Dim Img As LanleRix.ImageControls.ImageControlItem

        ' Both lower combos are emptied first. The group combo then waits for the type-2 handler.
        ImageComboTipiGruppoSupporto2.Items.Clear()
        ImageComboGruppiSupporto.Items.Clear()

        ' A GUID_NULLO type 1 gives a single "all" entry, and no connection is opened.
        If SIDTipoGruppoSupporto1 = GUID_NULLO Then
            SIDTipoGruppoSupporto2 = GUID_NULLO
            Dim OggettoGruppoSupportoTutti As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                          GUID_NULLO, _
                                          GUID_NULLO, _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                          "", _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                          "")
            Img = New LanleRix.ImageControls.ImageControlItem()
            Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
            Img.Text = OggettoGruppoSupportoTutti.DescrizioneTipoGruppoSupporto2
            Img.Tag = OggettoGruppoSupportoTutti
            ImageComboTipiGruppoSupporto2.AddItem(Img)
            Count = 0
            If SIDTipoGruppoSupporto2Selezionato = GUID_NULLO Then IndexSelezionato = Count
        Else
            Dim OggettoGruppoSupportoTutti As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                          GUID_NULLO, _
                                          GUID_NULLO, _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                          "", _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                          "")
            Img = New LanleRix.ImageControls.ImageControlItem()
            Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
            Img.Text = OggettoGruppoSupportoTutti.DescrizioneTipoGruppoSupporto2
            Img.Tag = OggettoGruppoSupportoTutti
            ImageComboTipiGruppoSupporto2.AddItem(Img)
            Count = 0
            If SIDTipoGruppoSupporto2Selezionato = GUID_NULLO Then IndexSelezionato = Count

            ''Istanzio l'oggetto Connection
            Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
            ''Apro la connessione con il database
            Try
                Connessione.Open()
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not SwErrore Then
                ''Verifica se il gruppo di supporto generico &egrave autorizzato
                SQLstr = "select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2,"
                ' Closing check with all three problem SIDs and the row's two type columns.
                SQLstr = SQLstr & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                SQLstr = SQLstr & "         '" & SIDTipoProblema1.ToString() & "',"
                SQLstr = SQLstr & "         '" & SIDTipoProblema2.ToString() & "',"
                SQLstr = SQLstr & "         '" & SIDTipoProblema3.ToString() & "',"
                SQLstr = SQLstr & "         SIDTipoGruppoSupporto1,"
                SQLstr = SQLstr & "         SIDTipoGruppoSupporto2,"
                SQLstr = SQLstr & "         '" & GUID_NULLO.ToString() & "'),"
                ' Approval check with SIDTipoProblema1 and SIDTipoProblema2 only, and GUID_NULLO
                ' at level 3.
                SQLstr = SQLstr & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString() & "',"
                SQLstr = SQLstr & "         '" & SIDTipoProblema1.ToString() & "',"
                SQLstr = SQLstr & "         '" & SIDTipoProblema2.ToString() & "',"
                SQLstr = SQLstr & "         '" & GUID_NULLO.ToString() & "',"
                SQLstr = SQLstr & "         SIDTipoGruppoSupporto1,"
                SQLstr = SQLstr & "         SIDTipoGruppoSupporto2,"
                SQLstr = SQLstr & "         '" & GUID_NULLO.ToString() & "')"
                SQLstr = SQLstr & "  from TipiGruppoSupporto2"
                SQLstr = SQLstr & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                SQLstr = SQLstr & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                SQLstr = SQLstr & "    and SIDTipoGruppoSupporto2 = '" & GUID_SISTEMA.ToString() & "'"
                Comando = New SqlCommand(SQLstr, Connessione)
                Try
                    DataReader = Comando.ExecuteReader()
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    SwErrore = True
                End Try
                If Not SwErrore Then
                    With DataReader
                        If .HasRows Then
                            Dim NField As Integer

                            .Read()
                            NField = 0
                            SIDTipoGruppoSupporto2 = .GetGuid(NField)
                            NField += 1
                            DescrizioneTipoGruppoSupporto2 = .GetString(NField).Trim() & " (" & My.Resources.Predefinito & ")"
                            NField += 1
                            NoteTipoGruppoSupporto2 = .GetString(NField).Trim()
                            NField += 1
                            SwGruppoSupportoAutorizzatoChiusura = .GetBoolean(NField)
                            NField += 1
                            SwGruppoSupportoAutorizzatoApprovazione = .GetBoolean(NField)
                            ' The system type 2 is kept only when both checks pass. Otherwise
                            ' Count stays 0.
                            If SwGruppoSupportoAutorizzatoChiusura And SwGruppoSupportoAutorizzatoApprovazione Then
                                Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                                                      SIDTipoGruppoSupporto2, _
                                                                      GUID_NULLO, _
                                                                      "", _
                                                                      DescrizioneTipoGruppoSupporto2, _
                                                                      "", _
                                                                      "", _
                                                                      NoteTipoGruppoSupporto2, _
                                                                      "")
                                Img = New LanleRix.ImageControls.ImageControlItem()
                                Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                Img.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
                                Img.Tag = OggettoGruppoSupporto
                                ImageComboTipiGruppoSupporto2.AddItem(Img)
                                Count += 1
                                If SIDTipoGruppoSupporto2Selezionato = SIDTipoGruppoSupporto2 Then IndexSelezionato = Count
                            End If
                        End If
                        .Close()
                    End With

                    SQLstr = "select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2,"
                    SQLstr = SQLstr & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                    SQLstr = SQLstr & "         '" & SIDTipoProblema1.ToString() & "',"
                    SQLstr = SQLstr & "         '" & SIDTipoProblema2.ToString() & "',"
                    SQLstr = SQLstr & "         '" & SIDTipoProblema3.ToString() & "',"
                    SQLstr = SQLstr & "         SIDTipoGruppoSupporto1,"
                    SQLstr = SQLstr & "         SIDTipoGruppoSupporto2,"
                    SQLstr = SQLstr & "         '" & GUID_NULLO.ToString() & "'),"
                    SQLstr = SQLstr & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString() & "',"
                    SQLstr = SQLstr & "         '" & SIDTipoProblema1.ToString() & "',"
                    SQLstr = SQLstr & "         '" & SIDTipoProblema2.ToString() & "',"
                    SQLstr = SQLstr & "         '" & GUID_NULLO.ToString() & "',"
                    SQLstr = SQLstr & "         SIDTipoGruppoSupporto1,"
                    SQLstr = SQLstr & "         SIDTipoGruppoSupporto2,"
                    SQLstr = SQLstr & "         '" & GUID_NULLO.ToString() & "')"
                    SQLstr = SQLstr & "  from TipiGruppoSupporto2"
                    SQLstr = SQLstr & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                    SQLstr = SQLstr & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                    SQLstr = SQLstr & "    and SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString() & "'"
                    SQLstr = SQLstr & "  order by DescrizioneTipoGruppoSupporto2"
                    Comando = New SqlCommand(SQLstr, Connessione)
                    Try
                        DataReader = Comando.ExecuteReader()
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        SwErrore = True
                    End Try
                    If Not SwErrore Then
                        With DataReader
                            If .HasRows Then
                                Dim NField As Integer

                                Do While .Read()
                                    NField = 0
                                    SIDTipoGruppoSupporto2 = .GetGuid(NField)
                                    NField += 1
                                    DescrizioneTipoGruppoSupporto2 = .GetString(NField).Trim()
                                    NField += 1
                                    NoteTipoGruppoSupporto2 = .GetString(NField).Trim()
                                    NField += 1
                                    SwGruppoSupportoAutorizzatoChiusura = .GetBoolean(NField)
                                    NField += 1
                                    SwGruppoSupportoAutorizzatoApprovazione = .GetBoolean(NField)
                                    ' Same double check for the sorted rows, and each accepted row
                                    ' advances Count.
                                    If SwGruppoSupportoAutorizzatoChiusura And SwGruppoSupportoAutorizzatoApprovazione Then
                                        Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                                                      SIDTipoGruppoSupporto2, _
                                                                      GUID_NULLO, _
                                                                      "", _
                                                                      DescrizioneTipoGruppoSupporto2, _
                                                                      "", _
                                                                      "", _
                                                                      NoteTipoGruppoSupporto2, _
                                                                      "")
                                        Img = New LanleRix.ImageControls.ImageControlItem()
                                        Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                        Img.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
                                        Img.Tag = OggettoGruppoSupporto
                                        ImageComboTipiGruppoSupporto2.AddItem(Img)
                                        Count += 1
                                        If SIDTipoGruppoSupporto2Selezionato = SIDTipoGruppoSupporto2 Then IndexSelezionato = Count
                                    End If
                                Loop
                            End If
                            .Close()
                        End With

                    End If
                End If ''If Not SwErrore Then

                ''Chiudo la connessione con il database
                Connessione.Close()

            End If
        End If

        ''Se c'&egrave un errore bloccare i controlli
        If SwErrore Then
            ''Disabilito i controlli
            ImageComboTipiGruppoSupporto2.Enabled = False
            ImageComboGruppiSupporto.Enabled = False
            ''Svuoto le note
            TextBoxNoteTipoGruppoSupporto2.Text = ""
            TextBoxNoteGruppoSupporto.Text = ""
            ' OK is disabled, since the group combo is empty after a failure here.
            ButtonOK.Enabled = False
        Else
            ' After a good load the lock flag decides Enabled.
            ImageComboTipiGruppoSupporto2.Enabled = Not SwTipoGruppoSupporto2Bloccato
            If Not (IndexSelezionato = -1) Then
                ImageComboTipiGruppoSupporto2.SelectedIndex = IndexSelezionato
            Else
                ImageComboTipiGruppoSupporto2.SelectedIndex = 0
            End If
        End If

        Return Not SwErrore

    End Function

    ''' <summary>
    ''' Level-3 group loader. It clears the group combo and adds "all" with the chosen type SIDs.
    ''' For a real type 2 it lists the system group, then the sorted rest, each only when both
    ''' checks pass: the closing check on the full problem path and the approval check on the path
    ''' to level 2. Errors are shown where they happen. Success selects index 0 and enables the
    ''' combo and OK; failure disables both and clears the group notes.
    ''' </summary>
    Public Function CaricaGruppiSupportoPerTipiProblema3(ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid) As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim SQLstr As String = ""

        Dim SIDGruppoSupporto As Guid
        Dim DescrizioneGruppoSupporto As String = ""
        Dim NoteGruppoSupporto As String = ""
        Dim SwGruppoSupportoAutorizzatoChiusura As Boolean = False
        Dim SwGruppoSupportoAutorizzatoApprovazione As Boolean = False
        Dim Img As LanleRix.ImageControls.ImageControlItem

        ' Only the group combo is cleared; the type combos are left as they are.
        ImageComboGruppiSupporto.Items.Clear()

        ' GUID_NULLO as type 2 means "all" was chosen above, so no query runs.
        If SIDTipoGruppoSupporto2 = GUID_NULLO Then
            SIDGruppoSupporto = GUID_NULLO
            Dim OggettoGruppoSupportoTutti As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                          SIDTipoGruppoSupporto2, _
                                          GUID_NULLO, _
                                          "", _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                          "", _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            Img = New LanleRix.ImageControls.ImageControlItem()
            Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
            Img.Text = OggettoGruppoSupportoTutti.DescrizioneGruppoSupporto
            Img.Tag = OggettoGruppoSupportoTutti
            ImageComboGruppiSupporto.AddItem(Img)
        Else
            Dim OggettoGruppoSupportoTutti As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                          SIDTipoGruppoSupporto2, _
                                          GUID_NULLO, _
                                          "", _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                          "", _
                                          "", _
                                          My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            Img = New LanleRix.ImageControls.ImageControlItem()
            Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
            Img.Text = OggettoGruppoSupportoTutti.DescrizioneGruppoSupporto
            Img.Tag = OggettoGruppoSupportoTutti
            ImageComboGruppiSupporto.AddItem(Img)

            ''Istanzio l'oggetto Connection
            Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
            ''Apro la connessione con il database
            Try
                Connessione.Open()
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not SwErrore Then
                ''Verifica se il gruppo di supporto generico &egrave autorizzato
                SQLstr = "select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto,"
                ' Closing check: problem SIDs 1 to 3 and the row's full group path.
                SQLstr = SQLstr & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                SQLstr = SQLstr & "        '" & SIDTipoProblema1.ToString() & "',"
                SQLstr = SQLstr & "        '" & SIDTipoProblema2.ToString() & "',"
                SQLstr = SQLstr & "        '" & SIDTipoProblema3.ToString() & "',"
                SQLstr = SQLstr & "        SIDTipoGruppoSupporto1,"
                SQLstr = SQLstr & "        SIDTipoGruppoSupporto2,"
                SQLstr = SQLstr & "        SIDGruppoSupporto),"
                ' Approval check: problem SIDs 1 and 2, GUID_NULLO at level 3, and the same group
                ' path.
                SQLstr = SQLstr & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString() & "',"
                SQLstr = SQLstr & "        '" & SIDTipoProblema1.ToString() & "',"
                SQLstr = SQLstr & "        '" & SIDTipoProblema2.ToString() & "',"
                SQLstr = SQLstr & "        '" & GUID_NULLO.ToString() & "',"
                SQLstr = SQLstr & "        SIDTipoGruppoSupporto1,"
                SQLstr = SQLstr & "        SIDTipoGruppoSupporto2,"
                SQLstr = SQLstr & "        SIDGruppoSupporto)"
                SQLstr = SQLstr & "  from GruppiSupporto"
                SQLstr = SQLstr & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                SQLstr = SQLstr & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                SQLstr = SQLstr & "    and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString() & "'"
                SQLstr = SQLstr & "    and SIDGruppoSupporto = '" & GUID_SISTEMA.ToString() & "'"
                Comando = New SqlCommand(SQLstr, Connessione)
                Try
                    DataReader = Comando.ExecuteReader()
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    SwErrore = True
                End Try
                If Not SwErrore Then
                    With DataReader
                        If .HasRows Then
                            Dim NField As Integer

                            ' Only the first row of the system query is read.
                            .Read()
                            NField = 0
                            SIDGruppoSupporto = .GetGuid(NField)
                            NField += 1
                            DescrizioneGruppoSupporto = .GetString(NField).Trim() & " (" & My.Resources.Predefinito & ")"
                            NField += 1
                            NoteGruppoSupporto = .GetString(NField).Trim()
                            NField += 1
                            SwGruppoSupportoAutorizzatoChiusura = .GetBoolean(NField)
                            NField += 1
                            SwGruppoSupportoAutorizzatoApprovazione = .GetBoolean(NField)
                            ' The system group is listed only if both checks pass.
                            If SwGruppoSupportoAutorizzatoChiusura And SwGruppoSupportoAutorizzatoApprovazione Then
                                Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                                                      SIDTipoGruppoSupporto2, _
                                                                      SIDGruppoSupporto, _
                                                                      "", _
                                                                      "", _
                                                                      DescrizioneGruppoSupporto, _
                                                                      "", _
                                                                      "", _
                                                                      NoteGruppoSupporto)
                                Img = New LanleRix.ImageControls.ImageControlItem()
                                Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                Img.Text = OggettoGruppoSupporto.DescrizioneGruppoSupporto
                                Img.Tag = OggettoGruppoSupporto
                                ImageComboGruppiSupporto.AddItem(Img)
                            End If
                        End If
                        .Close()
                    End With

                    SQLstr = "select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto,"
                    SQLstr = SQLstr & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                    SQLstr = SQLstr & "        '" & SIDTipoProblema1.ToString() & "',"
                    SQLstr = SQLstr & "        '" & SIDTipoProblema2.ToString() & "',"
                    SQLstr = SQLstr & "        '" & SIDTipoProblema3.ToString() & "',"
                    SQLstr = SQLstr & "        SIDTipoGruppoSupporto1,"
                    SQLstr = SQLstr & "        SIDTipoGruppoSupporto2,"
                    SQLstr = SQLstr & "        SIDGruppoSupporto),"
                    SQLstr = SQLstr & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString() & "',"
                    SQLstr = SQLstr & "        '" & SIDTipoProblema1.ToString() & "',"
                    SQLstr = SQLstr & "        '" & SIDTipoProblema2.ToString() & "',"
                    SQLstr = SQLstr & "        '" & GUID_NULLO.ToString() & "',"
                    SQLstr = SQLstr & "        SIDTipoGruppoSupporto1,"
                    SQLstr = SQLstr & "        SIDTipoGruppoSupporto2,"
                    SQLstr = SQLstr & "        SIDGruppoSupporto)"
                    SQLstr = SQLstr & "  from GruppiSupporto"
                    SQLstr = SQLstr & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                    SQLstr = SQLstr & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                    SQLstr = SQLstr & "    and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString() & "'"
                    SQLstr = SQLstr & "    and SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString() & "'"
                    SQLstr = SQLstr & "  order by DescrizioneGruppoSupporto"
                    Comando = New SqlCommand(SQLstr, Connessione)
                    Try
                        DataReader = Comando.ExecuteReader()
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        SwErrore = True
                    End Try
                    If Not SwErrore Then
                        With DataReader
                            If .HasRows Then
                                Dim NField As Integer

                                Do While .Read()
                                    NField = 0
                                    SIDGruppoSupporto = .GetGuid(NField)
                                    NField += 1
                                    DescrizioneGruppoSupporto = .GetString(NField).Trim()
                                    NField += 1
                                    NoteGruppoSupporto = .GetString(NField).Trim()
                                    NField += 1
                                    SwGruppoSupportoAutorizzatoChiusura = .GetBoolean(NField)
                                    NField += 1
                                    SwGruppoSupportoAutorizzatoApprovazione = .GetBoolean(NField)
                                    ' Rows that fail either check are skipped.
                                    If SwGruppoSupportoAutorizzatoChiusura And SwGruppoSupportoAutorizzatoApprovazione Then
                                        Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                                                      SIDTipoGruppoSupporto2, _
                                                                      SIDGruppoSupporto, _
                                                                      "", _
                                                                      "", _
                                                                      DescrizioneGruppoSupporto, _
                                                                      "", _
                                                                      "", _
                                                                      NoteGruppoSupporto)
                                        Img = New LanleRix.ImageControls.ImageControlItem()
                                        Img.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                        Img.Text = OggettoGruppoSupporto.DescrizioneGruppoSupporto
                                        Img.Tag = OggettoGruppoSupporto
                                        ImageComboGruppiSupporto.AddItem(Img)
                                    End If
                                Loop
                            End If
                            .Close()
                        End With

                    End If
                End If ''If Not SwErrore Then

                ''Chiudo la connessione con il database
                Connessione.Close()

            End If
        End If

        ''Se c'&egrave un errore bloccare i controlli
        If SwErrore Then
            ''Disabilito i controlli
            ImageComboGruppiSupporto.Enabled = False
            ''Svuoto le note
            TextBoxNoteGruppoSupporto.Text = ""
            ' OK stays disabled until a later group load succeeds.
            ButtonOK.Enabled = False
        Else
            ' On success, index 0 ("all") is selected, then the combo and OK are enabled.
            ImageComboGruppiSupporto.SelectedIndex = 0
            ImageComboGruppiSupporto.Enabled = True
            ButtonOK.Enabled = True
        End If
        Return Not SwErrore

    End Function

    ''' <summary>
    ''' Empty handler for the combo's Load event; nothing is done when the control loads.
    ''' </summary>
    Private Sub ImageComboTipiGruppoSupporto1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiGruppoSupporto1.Load

    End Sub

    ''' <summary>
    ''' First step of the chain. Each type-1 change shows the new entry's notes and rebuilds the
    ''' type-2 combo for the new type 1. The type-2 combo's own selection handler then rebuilds the
    ''' group combo. The loader's Boolean result is not used here, because the loader itself shows
    ''' the error and disables the controls on failure.
    ''' </summary>
    Private Sub ImageComboTipiGruppoSupporto1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiGruppoSupporto1.SelectedIndexChanged

        ' The Tag is the OggettoGruppoSupporto stored by the loader. Assigning the Object without
        ' a cast relies on Option Strict being Off.
        Dim OggettoGruppoSupporto As OggettoGruppoSupporto = ImageComboTipiGruppoSupporto1.SelectedItem.Tag
        TextBoxNoteTipoGruppoSupporto1.Text = OggettoGruppoSupporto.NoteTipoGruppoSupporto1

        ' Same level test as in ShowDialogConDati. Only SIDTipoGruppoSupporto1 of the Tag is
        ' passed on: GUID_SISTEMA for the system entry, GUID_NULLO for "all", or the row's SID.
        If SIDTipoProblema2 = GUID_NULLO Then
            ''Passo come parametro il SIDTipoGruppoSupporto1
            ''Metodo di caricamento per tipo di problema 1
            CaricaTipiGruppoSupporto2PerTipiProblema1(OggettoGruppoSupporto.SIDTipoGruppoSupporto1)
        Else
            If SIDTipoProblema3 = GUID_NULLO Then
                ''Passo come parametro il SIDTipoGruppoSupporto1
                ''Metodo di caricamento per tipo di problema 2
                CaricaTipiGruppoSupporto2PerTipiProblema2(OggettoGruppoSupporto.SIDTipoGruppoSupporto1)
            Else
                ''Passo come parametro il SIDTipoGruppoSupporto1
                ''Metodo di caricamento per tipo di problema 3
                CaricaTipiGruppoSupporto2PerTipiProblema3(OggettoGruppoSupporto.SIDTipoGruppoSupporto1)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Empty handler for the combo's Load event.
    ''' </summary>
    Private Sub ImageComboTipiGruppoSupporto2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiGruppoSupporto2.Load

    End Sub

    ''' <summary>
    ''' Second step of the chain. Each type-2 change shows that entry's notes and rebuilds the group
    ''' combo from the two type SIDs in the selected Tag.
    ''' </summary>
    Private Sub ImageComboTipiGruppoSupporto2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiGruppoSupporto2.SelectedIndexChanged
        ' CType makes the conversion explicit. Every loader stores an OggettoGruppoSupporto in
        ' each Tag, so the cast matches all items.
        Dim OggettoGruppoSupporto As OggettoGruppoSupporto = CType(ImageComboTipiGruppoSupporto2.SelectedItem.Tag, OggettoGruppoSupporto)
        TextBoxNoteTipoGruppoSupporto2.Text = OggettoGruppoSupporto.NoteTipoGruppoSupporto2
        ' Example at level 1: the "all" entry under type 1 T passes (T, GUID_NULLO), so the group
        ' loader lists only its "all" entry without querying.
        If SIDTipoProblema2 = GUID_NULLO Then
            ''Passo come parametri i SID dei Gruppi di supporto selezionati
            ''Metodo di caricamento per tipo di problema 1
            CaricaGruppiSupportoPerTipiProblema1(OggettoGruppoSupporto.SIDTipoGruppoSupporto1, OggettoGruppoSupporto.SIDTipoGruppoSupporto2)
        Else
            If SIDTipoProblema3 = GUID_NULLO Then
                ''Passo come parametri i SID dei Gruppi di supporto selezionati
                ''Metodo di caricamento per tipo di problema 2
                CaricaGruppiSupportoPerTipiProblema2(OggettoGruppoSupporto.SIDTipoGruppoSupporto1, OggettoGruppoSupporto.SIDTipoGruppoSupporto2)
            Else
                ''Passo come parametri i SID dei Gruppi di supporto selezionati
                ''Metodo di caricamento per tipo di problema 3
                CaricaGruppiSupportoPerTipiProblema3(OggettoGruppoSupporto.SIDTipoGruppoSupporto1, OggettoGruppoSupporto.SIDTipoGruppoSupporto2)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Empty handler for the combo's Load event.
    ''' </summary>
    Private Sub ImageComboGruppiSupporto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboGruppiSupporto.Load

    End Sub

    ''' <summary>
    ''' Last step: it only copies the chosen group's notes. ButtonOK_Click reads the selection
    ''' itself later.
    ''' </summary>
    Private Sub ImageComboGruppiSupporto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboGruppiSupporto.SelectedIndexChanged
        ' For the "all" entry this shows the resource text, which the loaders pass in the group
        ' note position.
        Dim OggettoGruppoSupporto As OggettoGruppoSupporto = ImageComboGruppiSupporto.SelectedItem.Tag
        TextBoxNoteGruppoSupporto.Text = OggettoGruppoSupporto.NoteGruppoSupporto
    End Sub

End Class
