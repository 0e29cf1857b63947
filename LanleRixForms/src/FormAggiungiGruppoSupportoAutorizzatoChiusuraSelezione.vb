' Shows a modal picker with three cascading combos (first-level support-group type, second-level
' type, group) and saves the chosen path as a support-group entry cleared to close a given problem
' type. ShowDialogConDati stores the connection settings and problem ids in fields, then calls one
' of three first-level loaders chosen by the problem level. Setting that combo's SelectedIndex
' starts the SelectedIndexChanged chain that fills the second-level list and then the group list.
' Each loader opens its own SqlConnection and runs two queries: the GUID_SISTEMA row first, then
' the other rows sorted by description. Rows are kept or dropped according to clearance functions
' evaluated in the database and read back as Boolean columns. Every combo item carries an
' OggettoGruppoSupporto in its Tag holding the ids of all levels above it, so ButtonOK_Click needs
' only the group combo's selected Tag to call the stored-procedure helper for the problem level.
Imports System.Data.SqlClient
Imports LanleRix.ModuliComuni.ModuloFunzioni
Imports LanleRix.StoredProcedures

''' <summary>
''' This dialog picks one support-group entry for a problem type and saves it as cleared to close
''' that problem type. There are three cascading combos: first-level group type, second-level group
''' type, then group. Each combo starts with an "all" entry whose lower ids are GUID_NULLO. Next
''' comes the system row (GUID_SISTEMA) if it passes the clearance test, then the remaining rows
''' sorted by description. Every item's Tag is an OggettoGruppoSupporto. Its arguments follow the
''' pattern seen throughout this file: three ids, then three descriptions, then three notes, one of
''' each per level.
''' </summary>
Public Class FormAggiungiGruppoSupportoAutorizzatoChiusuraSelezione
    ''' <summary>
    ''' This flag is set on the first InizializzaControllo call. Later calls keep the server,
    ''' database, timeout and helper objects from that first call, so one instance stays bound to
    ''' the first database it was given.
    ''' </summary>
    Private SwControlloInizializzato As Boolean = False

    ''' <summary>
    ''' Server and database names are used twice: every loader passes them to
    ''' LogiXSP.StringaConnessione to read its list, and ButtonOK_Click passes them again to the
    ''' save procedure. The same pair therefore governs both where the choices come from and where
    ''' the chosen entry is written.
    ''' </summary>
    Private NomeServer As String = ""
    Private NomeDatabase As String = ""
    ''' <summary>
    ''' The default of 30 is replaced in InizializzaControllo. The value is then handed both to the
    ''' helper built there and to the separate helper that ButtonOK_Click builds for each save.
    ''' </summary>
    Private ConnectionTimeOut As Short = 30
    ''' <summary>
    ''' The organisation id is the first argument of every clearance function and the first filter
    ''' of every query. All three lists are therefore restricted to one organisation, and the save
    ''' receives the same id.
    ''' </summary>
    Private SIDOrganizzazione As Guid = GUID_NULLO
    ''' <summary>
    ''' SIDTipoProblema2 and SIDTipoProblema3 stay GUID_NULLO for a problem type at a higher level.
    ''' That is the only way the level is recognised.
    ''' </summary>
    Private SIDTipoProblema1 As Guid = GUID_NULLO
    Private SIDTipoProblema2 As Guid = GUID_NULLO
    Private SIDTipoProblema3 As Guid = GUID_NULLO
    ''' <summary>
    ''' These are the ids the caller wants preselected. GUID_NULLO means the leading "all" entry at
    ''' index 0. They are only compared with items as they are added. An id the clearance test
    ''' filters out, or one that is not under the current parent, therefore falls back to index 0 as
    ''' well.
    ''' </summary>
    Private SIDTipoGruppoSupporto1Selezionato As Guid = GUID_NULLO
    ''' <summary>
    ''' Nothing in the class resets this field after ShowDialogConDati sets it. Every second-level
    ''' refill, including those caused by the user choosing another first-level type later, compares
    ''' rows against the same caller-supplied id and reselects it whenever it is listed under the
    ''' new parent.
    ''' </summary>
    Private SIDTipoGruppoSupporto2Selezionato As Guid = GUID_NULLO
    ''' <summary>
    ''' This lock is kept in a field, and the first-level lock is not, because each second-level
    ''' loader sets ImageComboTipiGruppoSupporto2.Enabled from this flag after a successful refill.
    ''' With the flag True, no refill can unlock the combo. With it False, a successful refill
    ''' enables the combo again.
    ''' </summary>
    Private SwTipoGruppoSupporto2Bloccato As Boolean = False

    ''' <summary>
    ''' Three image indexes of ImageListDinamica are used, one per combo, so every item in the same
    ''' combo shows the same picture whatever row it came from.
    ''' </summary>
    Private Icone As LanleRix.IconeHardware.Icone
    ''' <summary>
    ''' Both helper objects stay Nothing until InizializzaControllo runs. The loaders are Public, so
    ''' one called directly before ShowDialogConDati would find LogiXSP still Nothing when it builds
    ''' its connection string.
    ''' </summary>
    Private LogiXSP As StoredProcedures.SP

    ''' <summary>
    ''' The body runs once per instance. A second call with another server, database or timeout
    ''' changes nothing.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        ' Because of this guard, ShowDialogConDati can call this on every use without rebuilding
        ' the helpers or changing the connection settings kept from the first call.
        If (Not SwControlloInizializzato) Then
            SwControlloInizializzato = True

            ' Me. is required on these three lines because the parameters have the same names as
            ' the fields and hide them inside this method. Without it each assignment would copy a
            ' parameter onto itself and leave the field unchanged.
            Me.NomeServer = NomeServer
            Me.NomeDatabase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut
            ' LogiXSP is used in this class only to build the connection string. Each loader opens
            ' and closes its own connection with it.
            LogiXSP = New StoredProcedures.SP(ConnectionTimeOut)
            ' Icone supplies the image shown on every item of the three combos. It must exist
            ' before any loader runs.
            Icone = New IconeHardware.Icone()
        End If
    End Sub

    ''' <summary>
    ''' This is the entry point. It stores the context, applies the two locks, fills the first-level
    ''' list for the problem level, and opens the dialog modally only when that fill succeeded.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String,
                                      ByVal NomeDatabase As String,
                                      ByVal ConnectionTimeOut As Short,
                                      ByVal SIDOrganizzazione As Guid,
                                      ByVal SIDTipoProblema1 As Guid,
                                      ByVal SIDTipoProblema2 As Guid,
                                      ByVal SIDTipoProblema3 As Guid,
                                      ByVal SIDTipoGruppoSupporto1Selezionato As Guid,
                                      ByVal SwTipoGruppoSupporto1Bloccato As Boolean,
                                      ByVal SIDTipoGruppoSupporto2Selezionato As Guid,
                                      ByVal SwTipoGruppoSupporto2Bloccato As Boolean) As Boolean
        ' This must come before any load. The loaders use LogiXSP and Icone, which only exist
        ' after this call.
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' The loaders and ButtonOK_Click read these fields rather than parameters, so all of them
        ' must be set before the load below.
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDTipoProblema1 = SIDTipoProblema1
        Me.SIDTipoProblema2 = SIDTipoProblema2
        Me.SIDTipoProblema3 = SIDTipoProblema3
        ' No field is kept for the first-level lock. The first-level combo is filled only once per
        ' dialog and no later code sets its Enabled to True, so disabling it once below is enough
        ' to keep it locked for the dialog's lifetime.
        Me.SIDTipoGruppoSupporto1Selezionato = SIDTipoGruppoSupporto1Selezionato

        ' Locking only disables the combo. The caller's preselected id still decides which item is
        ' selected and what is loaded below it. A locked level shows that id when it is listed,
        ' and index 0 otherwise. Nothing in this class re-enables these two combos once they are
        ' locked.
        If (SwTipoGruppoSupporto1Bloccato) Then ImageComboTipiGruppoSupporto1.Enabled = False
        Me.SIDTipoGruppoSupporto2Selezionato = SIDTipoGruppoSupporto2Selezionato
        Me.SwTipoGruppoSupporto2Bloccato = SwTipoGruppoSupporto2Bloccato

        ' This sets only the starting state. After a successful refill the second-level loaders
        ' set Enabled again from the stored flag, and a failed refill sets it to False whatever
        ' the flag holds.
        If (SwTipoGruppoSupporto2Bloccato) Then ImageComboTipiGruppoSupporto2.Enabled = False
        ' The problem level is read from two fields, in this order. If SIDTipoProblema2 is
        ' GUID_NULLO the problem type is first level. Otherwise, if SIDTipoProblema3 is
        ' GUID_NULLO, it is second level. Otherwise it is third level. For example, (P1, P2,
        ' GUID_NULLO) is level 2, but (P1, GUID_NULLO, P3) is level 1, because the second id is
        ' tested first. The two SelectedIndexChanged handlers and ButtonOK_Click repeat this same
        ' test in the same order. All four places must stay in step, or the lists get built for
        ' one level and saved for another.
        If (SIDTipoProblema2 = GUID_NULLO) Then
            ' If the first-level load fails the dialog is not shown at all. The user sees a
            ' message when the connection could not be opened or a query failed.
            If (CaricaTipiGruppoSupporto1PerTipoProblema1()) Then
                ' ShowDialog blocks until the form closes, either through Me.Close after a
                ' successful save in ButtonOK_Click or through the user closing the window without
                ' saving.
                Me.ShowDialog()
                ' True only means that the load succeeded and the dialog was displayed and then
                ' closed. The same value follows a cancel, so it does not tell the caller whether
                ' an entry was saved.
                Return True
            End If
        ElseIf (SIDTipoProblema3 = GUID_NULLO) Then
            ' Second-level problem type. The loader used here, and the lower loaders that follow
            ' from its selection, require both the assignment check and the closing check for
            ' every row.
            If (CaricaTipiGruppoSupporto1PerTipoProblema2()) Then
                Me.ShowDialog()
                Return True
            End If
        Else
            ' Third-level problem type, reached only when both the second and the third problem
            ' ids differ from GUID_NULLO.
            If (CaricaTipiGruppoSupporto1PerTipoProblema3()) Then
                Me.ShowDialog()
                Return True
            End If
        End If
        ' False is returned only when the first-level load for the chosen level failed. Its error
        ' message has already been shown by that loader, and the dialog never appears.
        Return False
    End Function

    ''' <summary>
    ''' Load runs when ShowDialog starts. By then the three combos are already filled and selected
    ''' by ShowDialogConDati, so only captions, colours and tab order are set here.
    ''' </summary>
    Private Sub FormAggiungiGruppoSupportoAutorizzato_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The counter gives the controls consecutive tab positions 0 to 7. The first-level combo
        ' takes 0, its note box 1, the second-level combo 2, its notes 3, the group combo 4, its
        ' notes 5, OK 6 and Annulla 7.
        Dim i As Integer

        ' Captions are set on Load, which runs after ShowDialogConDati has filled the combos. The
        ' item texts inside the combos come from My.Resources in the loaders, so this call does
        ' not change them.
        GlobalizzaControlli()
        ' This replaces the coloured back colour the designer gives these three labels.
        LabelDescrizioneTipoGruppoSupporto1.BackColor  = Color.Transparent
        LabelDescrizioneTipoGruppoSupporto2.BackColor  = Color.Transparent
        LabelDescrizioneGruppoSupporto.BackColor       = Color.Transparent
        ' The tab order is rebuilt top to bottom at run time, overriding the designer indexes
        ' (where the group combo had 0). A control added to the layout needs a slot in this
        ' sequence. Otherwise it keeps its designer TabIndex, which may clash with these small
        ' values.
        i = 0
        ImageComboTipiGruppoSupporto1.TabIndex = i
        i = i + 1
        ' Each note box directly follows its own combo in the sequence, so Tab moves from a choice
        ' to the notes that describe it before reaching the next level.
        TextBoxNoteTipoGruppoSupporto1.TabIndex = i
        i = i + 1
        ImageComboTipiGruppoSupporto2.TabIndex = i
        i = i + 1
        TextBoxNoteTipoGruppoSupporto2.TabIndex = i
        i = i + 1
        ImageComboGruppiSupporto.TabIndex = i
        i = i + 1
        TextBoxNoteGruppoSupporto.TabIndex = i
        i = i + 1
        ' OK and Annulla come last, after all six selection and note controls.
        ButtonOK.TabIndex = i
        i = i + 1
        ButtonAnnulla.TabIndex = i
    End Sub

    ''' <summary>
    ''' This sets the window title, labels and button captions from My.Resources, replacing the Text
    ''' values written in the designer.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        ' Called from the Load handler before the form is first displayed. Being Public and
        ' touching only Text properties, it can be called again at any time to reapply the
        ' resource strings.
        Me.Text = My.Resources.Selezionare_un_elemento
        LabelDescrizioneTipoGruppoSupporto1.Text = My.Resources.Tipo_di_gruppo_di_supporto_di_primo_livello
        LabelDescrizioneTipoGruppoSupporto2.Text = My.Resources.Tipo_di_gruppo_di_supporto_di_secondo_livello
        LabelDescrizioneGruppoSupporto.Text = My.Resources.Gruppo_supporto
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' This fills the first-level type list for a first-level problem type. At this level only the
    ''' assignment check is applied; the closing check is not. The combo is not cleared first, so
    ''' this must run once per dialog instance. A second call would append the same items after the
    ''' old ones, and the indexes in ItemSelezionato would no longer point at them. It returns False
    ''' on any connection or query error, after disabling all three combos and blanking the notes.
    ''' </summary>
    Public Function CaricaTipiGruppoSupporto1PerTipoProblema1() As Boolean
        ' Cmd is reassigned for the second query. Both commands run on the same Cn, one after the
        ' other.
        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        ' Dr starts as Nothing and is set back to Nothing after each Close, so between the two
        ' queries it never refers to a reader that was already closed.
        Dim Dr As SqlDataReader = Nothing
        ' In the first-level loaders, Errore and DescrizioneErrore carry the first failure to the
        ' end of the function, where one message is shown. Each later step is skipped by an If
        ' (Not Errore) guard, so at most one failure is recorded per call.
        Dim Errore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Istruzione As String
        ' -1 means that no added item matched the caller's id. It becomes 0 for the leading entry
        ' when the caller passed GUID_NULLO, and the selection block at the end turns a remaining
        ' -1 into index 0 as well.
        Dim ItemSelezionato As Integer = -1
        Dim ContaItems As Integer = 0
        Dim SIDTipoGruppoSupporto1 As Guid
        Dim DescrizioneTipoGruppoSupporto1 As String = ""
        Dim NoteTipoGruppoSupporto1 As String = ""
        ' The field pointer is reset to 0 for each row read and stepped once per column, so the
        ' reads follow the select list's column order exactly.
        Dim PuntatoreNomeCampo As Integer
        Dim Item As ImageControls.ImageControlItem
        Dim OgggettoGruppoSupporto As OggettoGruppoSupporto
        Dim OggettoGruppoSupportoPredefinito As OggettoGruppoSupporto

        ' One connection serves both queries below. It is closed at the end of the path where Open
        ' succeeded.
        Cn = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        ' Only Open can fail before the first query here. If it does, Errore is set, nothing at
        ' all is added to the combo, not even the leading entry, and control goes straight to the
        ' error block.
        Try
            Cn.Open()
        Catch e As Exception
            Errore = True
            DescrizioneErrore = e.Message
        End Try
        ' Everything that fills the combo is inside this guard, so after a failed Open the combo
        ' receives no items from this call.
        If (Not Errore) Then
            ' This leading entry is always index 0. GUID_NULLO at every level stands for every
            ' group cleared for assignment. Its text is also passed as its notes, so the note box
            ' shows it when the entry is selected.
            OggettoGruppoSupportoPredefinito = New OggettoGruppoSupporto(GUID_NULLO,
                                                                         GUID_NULLO,
                                                                         GUID_NULLO,
                                                                         My.Resources.TUTTI_I_GRUPPI_AUTORIZZATI_ALL_ASSEGNAZIONE,
                                                                         "",
                                                                         "",
                                                                         My.Resources.TUTTI_I_GRUPPI_AUTORIZZATI_ALL_ASSEGNAZIONE,
                                                                         "",
                                                                         "")
            ' Item.Text is read back from the Tag object, so the text shown and the data saved
            ' later come from the same value.
            Item = New ImageControls.ImageControlItem
            Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
            Item.Text = OggettoGruppoSupportoPredefinito.DescrizioneTipoGruppoSupporto1
            Item.Tag = OggettoGruppoSupportoPredefinito
            ImageComboTipiGruppoSupporto1.AddItem(Item)
            ' ContaItems is the index of the last item added to the combo. It is 0 for the leading
            ' entry and goes up by one for each row actually added. When an added row's id equals
            ' the caller's preselected id, ItemSelezionato takes that index. Example: the leading
            ' entry is at 0, the system row at 1 and the first sorted row at 2. If the preselected
            ' id is that sorted row's id, SelectedIndex becomes 2. A row that fails the clearance
            ' test adds no item and does not advance the count, so the index keeps matching the
            ' combo.
            ContaItems = 0
            ' A match here sets index 0. The rows below compare against the same field and
            ' overwrite ItemSelezionato on each match, so if several added items carried the
            ' caller's id, the last one added would be the one selected.
            If (SIDTipoGruppoSupporto1Selezionato = GUID_NULLO) Then
                ItemSelezionato = ContaItems
            End If
            ' The system row is fetched by its own query so it lands directly after the leading
            ' entry instead of in its alphabetical place. The function arguments are, in order:
            ' organisation, problem types 1 to 3, first-level type, second-level type, group.
            ' Quoted GUID_NULLO values fill the positions that do not apply. The unquoted names
            ' pass the current row's own column.
            Istruzione = "select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1,"
            Istruzione = Istruzione & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString() & "',"
            Istruzione = Istruzione & "         '" & SIDTipoProblema1.ToString() & "',"
            Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
            Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
            Istruzione = Istruzione & "         SIDTipoGruppoSupporto1,"
            Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
            Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "')"
            Istruzione = Istruzione & "  from TipiGruppoSupporto1"
            ' This first query returns at most the system row of the current organisation, because
            ' its id is fixed to GUID_SISTEMA here.
            Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
            Istruzione = Istruzione & "    and SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString() & "'"
            Cmd = New SqlCommand(Istruzione, Cn)
            Try
                ' Any exception from ExecuteReader is caught and recorded here, and the rest of
                ' the loading is skipped. In that case the combo keeps the leading entry added
                ' above, but no SelectedIndex is set.
                Dr = Cmd.ExecuteReader
            Catch e As Exception
                DescrizioneErrore = e.Message
                Errore = True
            End Try
            If (Not Errore) Then
                With Dr
                    ' At most one row is taken here. A further row with the same id would be
                    ' ignored.
                    If (.HasRows) Then
                        .Read()

                        ' These indexes follow the select list. 0 is the id, 1 the description, 2
                        ' the notes, 3 the assignment check, and 4 the closing check in the
                        ' second- and third-level loaders. Any change to the select list must be
                        ' made in these reads too. GetString and GetBoolean throw on a NULL value,
                        ' so descriptions, notes and the function results must never be NULL.
                        PuntatoreNomeCampo = 0
                        SIDTipoGruppoSupporto1 = .GetGuid(PuntatoreNomeCampo)
                        PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                        ' The description is trimmed first, then the suffix is added. For example,
                        ' "  Rete  " becomes "Rete (" & My.Resources.Predefinito & ")".
                        DescrizioneTipoGruppoSupporto1 = Trim(.GetString(PuntatoreNomeCampo)) & _
                                                         " (" & _
                                                         My.Resources.Predefinito & _
                                                         ")"
                        PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                        ' Notes are trimmed but get no suffix. They are what the first-level note
                        ' box shows when this item is selected.
                        NoteTipoGruppoSupporto1 = Trim(.GetString(PuntatoreNomeCampo))
                        PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                        ' Column 3 is the assignment check, the only check applied at this problem
                        ' level. A system row that fails it adds no item, so the first sorted row
                        ' then lands at index 1 instead of 2.
                        If (.GetBoolean(PuntatoreNomeCampo)) Then
                            ' The system entry puts GUID_SISTEMA at all three levels. Choosing it
                            ' passes GUID_SISTEMA as the first-level id to the second-level
                            ' loader. That loader then queries the second-level types recorded
                            ' under GUID_SISTEMA like any other parent.
                            OgggettoGruppoSupporto = New OggettoGruppoSupporto(GUID_SISTEMA,
                                                                                GUID_SISTEMA,
                                                                                GUID_SISTEMA,
                                                                                DescrizioneTipoGruppoSupporto1,
                                                                                "",
                                                                                "",
                                                                                NoteTipoGruppoSupporto1,
                                                                                "",
                                                                                "")
                            Item = New ImageControls.ImageControlItem
                            Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                            Item.Text = OgggettoGruppoSupporto.DescrizioneTipoGruppoSupporto1
                            Item.Tag = OgggettoGruppoSupporto
                            ImageComboTipiGruppoSupporto1.AddItem(Item)
                            ' The leading entry is at 0, so a listed system row raises the count
                            ' to 1, and a match on its id selects index 1.
                            ContaItems = ContaItems + 1
                            If (SIDTipoGruppoSupporto1Selezionato = SIDTipoGruppoSupporto1) Then
                                ItemSelezionato = ContaItems
                            End If
                        End If
                    End If
                    ' A connection holds one open data reader by default. This Close must
                    ' therefore run before the next ExecuteReader on Cn, which reuses the same
                    ' connection.
                    .Close()
                End With
                ' Clearing the variable lets the second query assign a fresh reader to Dr. The
                ' previous reader was closed just above.
                Dr = Nothing

                ' Same select list and function arguments as the system-row query. The column
                ' reads below can therefore use the same indexes.
                Istruzione = "select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1,"
                Istruzione = Istruzione & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString() & "',"
                Istruzione = Istruzione & "         '" & SIDTipoProblema1.ToString() & "',"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "         SIDTipoGruppoSupporto1,"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "')"
                Istruzione = Istruzione & "  from TipiGruppoSupporto1"
                Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                ' The <> leaves out the system row added above, so it is not listed twice.
                Istruzione = Istruzione & "    and SIDTipoGruppoSupporto1 <> '" & GUID_SISTEMA.ToString() & "'"
                ' The order comes from the database collation. The preselection indexes assume
                ' items are appended in exactly this read order.
                Istruzione = Istruzione & "  order by DescrizioneTipoGruppoSupporto1"
                Cmd = New SqlCommand(Istruzione, Cn)
                Try
                    Dr = Cmd.ExecuteReader
                Catch e As Exception
                    DescrizioneErrore = e.Message
                    Errore = True
                End Try
                If (Not Errore) Then
                    With Dr
                        If (.HasRows) Then
                            ' Rows come in description order, and each row that passes the check
                            ' takes the next index after the items already added.
                            Do While (.Read())
                                PuntatoreNomeCampo = 0
                                SIDTipoGruppoSupporto1 = .GetGuid(PuntatoreNomeCampo)
                                PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                ' No Predefinito suffix here. Only the system row is marked that
                                ' way, which tells it apart from a sorted row with the same
                                ' description.
                                DescrizioneTipoGruppoSupporto1 = Trim(.GetString(PuntatoreNomeCampo))
                                PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                NoteTipoGruppoSupporto1 = Trim(.GetString(PuntatoreNomeCampo))
                                PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                If (.GetBoolean(PuntatoreNomeCampo)) Then
                                    ' Regular rows carry GUID_NULLO for the two lower ids, while
                                    ' the system row carries GUID_SISTEMA at all three levels. The
                                    ' second-level handler reads only the first id from either.
                                    OgggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                       GUID_NULLO,
                                                                                       GUID_NULLO,
                                                                                       DescrizioneTipoGruppoSupporto1,
                                                                                       "",
                                                                                       "",
                                                                                       NoteTipoGruppoSupporto1,
                                                                                       "",
                                                                                       "")
                                    Item = New ImageControls.ImageControlItem
                                    Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                    Item.Text = OgggettoGruppoSupporto.DescrizioneTipoGruppoSupporto1
                                    Item.Tag = OgggettoGruppoSupporto
                                    ImageComboTipiGruppoSupporto1.AddItem(Item)
                                    ' Example: with the system row rejected by the check, the
                                    ' first accepted sorted row gets ContaItems 1, and a caller id
                                    ' equal to that row's id selects index 1.
                                    ContaItems = ContaItems + 1
                                    If (SIDTipoGruppoSupporto1Selezionato = SIDTipoGruppoSupporto1) Then
                                        ItemSelezionato = ContaItems
                                    End If
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                    Dr = Nothing
                End If
            End If
            ' This is reached both on success and after a failed ExecuteReader. In that case no
            ' reader was opened, so only the connection needs closing.
            Cn.Close()
        End If

        ' On error all three combos are disabled and the notes cleared. The caller then skips
        ' ShowDialog, because this function returns False.
        If (Errore) Then
            ' A single message is shown here for either a failed Open or a failed query, using the
            ' text of whichever exception was caught first.
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ' All three combos are disabled, not only the first, so no level offers a choice.
            ' ShowDialogConDati does not show the dialog in this case anyway.
            ImageComboTipiGruppoSupporto1.Enabled = False
            ImageComboTipiGruppoSupporto2.Enabled = False
            ImageComboGruppiSupporto.Enabled = False
            TextBoxNoteTipoGruppoSupporto1.Text = ""
            TextBoxNoteTipoGruppoSupporto2.Text = ""
            TextBoxNoteGruppoSupporto.Text = ""
        Else
            ' The selection set here is what the first-level SelectedIndexChanged handler reads.
            ' That handler builds the second-level list, which in turn builds the group list. By
            ' the time ShowDialog runs, all three lists have been filled from this one selection.
            If (ItemSelezionato <> -1) Then
                ImageComboTipiGruppoSupporto1.SelectedIndex = ItemSelezionato
            Else
                ' No listed item matched the caller's id, so the leading entry is selected.
                ImageComboTipiGruppoSupporto1.SelectedIndex = 0
            End If
        End If

        ' True whenever Open and both queries succeeded, even if no row passed the check and the
        ' combo holds only the leading entry.
        Return Not Errore
    End Function

    ''' <summary>
    ''' This refills the second-level list under the given first-level id, for a first-level problem
    ''' type. The list is: "all below this level" at 0, then the GUID_SISTEMA row if cleared for
    ''' assignment, then the rest sorted by description. Errors disable the lower combos and the OK
    ''' button. The return value is ignored by the handler that calls this.
    ''' </summary>
    Public Function CaricaTipiGruppoSupporto2PerTipiProblema1(ByVal SIDTipoGruppoSupporto1 As Guid) As Boolean
        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dr As SqlDataReader = Nothing
        ' Unlike the first-level loaders, each failure here shows its own MsgBox as soon as it
        ' happens. No error description is therefore kept for the end of the function.
        Dim Errore As Boolean = False
        Dim Istruzione As String
        ' Same preselection scheme as the first level, but compared with
        ' SIDTipoGruppoSupporto2Selezionato on every refill.
        Dim ItemSelezionato As Integer = -1
        Dim ContaItems As Integer = 0
        Dim SIDTipoGruppoSupporto2 As Guid
        Dim DescrizioneTipoGruppoSupporto2 As String = ""
        Dim NoteTipoGruppoSupporto2 As String = ""
        Dim PuntatoreNomeCampo As Integer
        Dim Item As ImageControls.ImageControlItem
        Dim OgggettoGruppoSupporto As OggettoGruppoSupporto
        Dim OggettoGruppoSupportoPredefinito As OggettoGruppoSupporto

        ' Both lower lists are rebuilt on every first-level change. The group list is emptied as
        ' well, because its items carry the previous first-level id in their Tag.
        ImageComboTipiGruppoSupporto2.Items.Clear()
        ImageComboGruppiSupporto.Items.Clear()
        ' The "all" first-level entry carries GUID_NULLO. Nothing narrower can sit under it, so no
        ' connection is opened and only the "all below this level" entry is offered.
        If (SIDTipoGruppoSupporto1 = GUID_NULLO) Then
            SIDTipoGruppoSupporto2 = GUID_NULLO
            ' The Tag keeps the first-level id even on the "all below" entry. That way the group
            ' loader and ButtonOK_Click still receive the full path. With first-level X the Tag is
            ' (X, GUID_NULLO, GUID_NULLO).
            OggettoGruppoSupportoPredefinito = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                         GUID_NULLO,
                                                                         GUID_NULLO,
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                         "",
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                         "")
            ' The leading second-level item uses the "all below this level" text for both its
            ' description and its notes, so the second-level note box repeats that text when it is
            ' selected.
            Item = New ImageControls.ImageControlItem
            Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
            Item.Text = OggettoGruppoSupportoPredefinito.DescrizioneTipoGruppoSupporto2
            Item.Tag = OggettoGruppoSupportoPredefinito
            ImageComboTipiGruppoSupporto2.AddItem(Item)
            ContaItems = 0
            ' The caller's second-level id is compared with whatever first-level type is now
            ' selected. When no listed item carries it, index 0 is selected.
            If (SIDTipoGruppoSupporto2Selezionato = GUID_NULLO) Then
                ItemSelezionato = ContaItems
            End If
        Else
            ' The leading entry is built the same way on both branches. On this branch it is
            ' followed by the rows queried under the chosen first-level id.
            OggettoGruppoSupportoPredefinito = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                         GUID_NULLO,
                                                                         GUID_NULLO,
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                         "",
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                         "")
            Item = New ImageControls.ImageControlItem
            Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
            Item.Text = OggettoGruppoSupportoPredefinito.DescrizioneTipoGruppoSupporto2
            Item.Tag = OggettoGruppoSupportoPredefinito
            ImageComboTipiGruppoSupporto2.AddItem(Item)
            ContaItems = 0
            ' When the caller's second-level id is GUID_NULLO, index 0 is preselected before any
            ' row is read. A later row could replace it only by carrying the same id.
            If (SIDTipoGruppoSupporto2Selezionato = GUID_NULLO) Then
                ItemSelezionato = ContaItems
            End If

            ' In the lower-level loaders a failed Open or query shows its message, sets Errore,
            ' and the lists below are disabled.
            Cn = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
            Try
                ' A failed Open leaves the combo with just the leading entry. The error block
                ' below then disables it without setting any SelectedIndex, so the group list
                ' stays empty.
                Cn.Open()
            Catch e As Exception
                Errore = True
                MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If (Not Errore) Then
                ' This uses the same two-query pattern as the first-level list: the system row
                ' first, then the rest sorted. The second-level column is now also passed to the
                ' function.
                Istruzione = "select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2,"
                Istruzione = Istruzione & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString() & "',"
                Istruzione = Istruzione & "         '" & SIDTipoProblema1.ToString() & "',"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "         SIDTipoGruppoSupporto1,"
                Istruzione = Istruzione & "         SIDTipoGruppoSupporto2,"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "')"
                Istruzione = Istruzione & "  from TipiGruppoSupporto2"
                Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                ' Rows are limited to those filed under the chosen first-level id. When the system
                ' first-level entry is chosen, this filter is GUID_SISTEMA.
                Istruzione = Istruzione & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                Istruzione = Istruzione & "    and SIDTipoGruppoSupporto2 = '" & GUID_SISTEMA.ToString() & "'"
                Cmd = New SqlCommand(Istruzione, Cn)
                Try
                    ' A failed query here leaves only the leading entry in the combo, and the
                    ' error block then disables this combo, the group combo and OK.
                    Dr = Cmd.ExecuteReader
                Catch e As Exception
                    MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Errore = True
                End Try
                If (Not Errore) Then
                    With Dr
                        If (.HasRows) Then
                            .Read()

                            PuntatoreNomeCampo = 0
                            SIDTipoGruppoSupporto2 = .GetGuid(PuntatoreNomeCampo)
                            PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                            ' Same Predefinito suffix as at the first level, marking the system
                            ' entry in the second-level list.
                            DescrizioneTipoGruppoSupporto2 = Trim(.GetString(PuntatoreNomeCampo)) & _
                                                             " (" & _
                                                             My.Resources.Predefinito & _
                                                             ")"
                            PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                            NoteTipoGruppoSupporto2 = Trim(.GetString(PuntatoreNomeCampo))
                            PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                            If (.GetBoolean(PuntatoreNomeCampo)) Then
                                ' The Tag carries (first-level id, this second-level id,
                                ' GUID_NULLO), so the group loader receives both parent ids from
                                ' the item alone.
                                OgggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                   SIDTipoGruppoSupporto2,
                                                                                   GUID_NULLO,
                                                                                   "",
                                                                                   DescrizioneTipoGruppoSupporto2,
                                                                                   "",
                                                                                   "",
                                                                                   NoteTipoGruppoSupporto2,
                                                                                   "")
                                Item = New ImageControls.ImageControlItem
                                Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                Item.Text = OgggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
                                Item.Tag = OgggettoGruppoSupporto
                                ImageComboTipiGruppoSupporto2.AddItem(Item)
                                ' A listed system row takes index 1, directly after the leading
                                ' entry.
                                ContaItems = ContaItems + 1
                                If (SIDTipoGruppoSupporto2Selezionato = SIDTipoGruppoSupporto2) Then
                                    ItemSelezionato = ContaItems
                                End If
                            End If
                        End If
                        .Close()
                    End With
                    Dr = Nothing

                    ' The second query repeats the select list and function arguments. It differs
                    ' only in the <> filter and the ordering.
                    Istruzione = "select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2,"
                    Istruzione = Istruzione & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString() & "',"
                    Istruzione = Istruzione & "         '" & SIDTipoProblema1.ToString() & "',"
                    Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
                    Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
                    Istruzione = Istruzione & "         SIDTipoGruppoSupporto1,"
                    Istruzione = Istruzione & "         SIDTipoGruppoSupporto2,"
                    Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "')"
                    Istruzione = Istruzione & "  from TipiGruppoSupporto2"
                    Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                    Istruzione = Istruzione & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                    ' The <> leaves out the system row already added above.
                    Istruzione = Istruzione & "    and SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString() & "'"
                    Istruzione = Istruzione & "  order by DescrizioneTipoGruppoSupporto2"
                    Cmd = New SqlCommand(Istruzione, Cn)
                    Try
                        Dr = Cmd.ExecuteReader
                    Catch e As Exception
                        MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Errore = True
                    End Try
                    If (Not Errore) Then
                        With Dr
                            If (.HasRows) Then
                                Do While (.Read())
                                    PuntatoreNomeCampo = 0
                                    SIDTipoGruppoSupporto2 = .GetGuid(PuntatoreNomeCampo)
                                    PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                    DescrizioneTipoGruppoSupporto2 = Trim(.GetString(PuntatoreNomeCampo))
                                    PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                    NoteTipoGruppoSupporto2 = Trim(.GetString(PuntatoreNomeCampo))
                                    PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                    If (.GetBoolean(PuntatoreNomeCampo)) Then
                                        OgggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                               SIDTipoGruppoSupporto2,
                                                                               GUID_NULLO,
                                                                               "",
                                                                               DescrizioneTipoGruppoSupporto2,
                                                                               "",
                                                                               "",
                                                                               NoteTipoGruppoSupporto2,
                                                                               "")
                                        Item = New ImageControls.ImageControlItem
                                        Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                        Item.Text = OgggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
                                        Item.Tag = OgggettoGruppoSupporto
                                        ImageComboTipiGruppoSupporto2.AddItem(Item)
                                        ' Indexes continue from the system row: if that row is
                                        ' listed, the first sorted row is at 2, and otherwise at
                                        ' 1.
                                        ContaItems = ContaItems + 1
                                        If (SIDTipoGruppoSupporto2Selezionato = SIDTipoGruppoSupporto2) Then
                                            ItemSelezionato = ContaItems
                                        End If
                                    End If
                                Loop
                            End If
                            .Close()
                        End With
                        Dr = Nothing
                    End If
                End If
                ' Reached after the queries, whether or not one of them failed, as long as Open
                ' succeeded. On the GUID_NULLO branch no connection is created and this line is
                ' not reached.
                Cn.Close()
            End If
        End If

        ' OK is disabled on error because the group list was emptied above and holds no item for
        ' ButtonOK_Click to read.
        If (Errore) Then
            ImageComboTipiGruppoSupporto2.Enabled = False
            ImageComboGruppiSupporto.Enabled = False
            TextBoxNoteTipoGruppoSupporto2.Text = ""
            TextBoxNoteGruppoSupporto.Text = ""
            ButtonOK.Enabled = False
        Else
            ' On success the stored lock decides Enabled. This also re-enables a combo that an
            ' earlier failed refill had disabled, unless the caller locked it.
            ImageComboTipiGruppoSupporto2.Enabled = Not SwTipoGruppoSupporto2Bloccato
            ' The selection set here is what the second-level SelectedIndexChanged handler reads
            ' to build the group list.
            If (ItemSelezionato <> -1) Then
                ImageComboTipiGruppoSupporto2.SelectedIndex = ItemSelezionato
            Else
                ' Index 0 is set also when the combo holds only the leading entry, as on the
                ' GUID_NULLO branch, so a successful refill always leaves a selected second-level
                ' item for the group loader to work from.
                ImageComboTipiGruppoSupporto2.SelectedIndex = 0
            End If
        End If

        ' The handler that calls this ignores the result. The visible sign of failure is the
        ' disabled combos and OK button.
        Return Not Errore
    End Function

    ''' <summary>
    ''' This refills the group list under the given two type ids, for a first-level problem type.
    ''' The "all below this level" entry is always index 0 and is always the one selected on
    ''' success. Groups have no preselection. On success this re-enables the group combo and OK; on
    ''' error it disables both.
    ''' </summary>
    Public Function CaricaGruppiSupportoPerTipiProblema1(ByVal SIDTipoGruppoSupporto1 As Guid,
                                          ByVal SIDTipoGruppoSupporto2 As Guid) As Boolean
        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dr As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Istruzione As String
        ' No ItemSelezionato or ContaItems here. The group list has no preselection, so there is
        ' no index to track while rows are added.
        Dim SIDGruppoSupporto As Guid
        Dim DescrizioneGruppoSupporto As String = ""
        Dim NoteGruppoSupporto As String = ""
        Dim PuntatoreNomeCampo As Integer
        Dim Item As ImageControls.ImageControlItem
        Dim OgggettoGruppoSupporto As OggettoGruppoSupporto
        Dim OggettoGruppoSupportoPredefinito As OggettoGruppoSupporto

        ' Clearing first means a refill after a second-level change never mixes groups of two
        ' different parents in one list.
        ImageComboGruppiSupporto.Items.Clear()
        ' A second-level id of GUID_NULLO, which includes the case where the first level is "all",
        ' leaves nothing narrower to list.
        If (SIDTipoGruppoSupporto2 = GUID_NULLO) Then
            SIDGruppoSupporto = GUID_NULLO
            ' On this branch the only group item is "all below", and it copies both passed ids
            ' into its Tag. OK therefore saves exactly those two ids with GUID_NULLO for the
            ' group.
            OggettoGruppoSupportoPredefinito = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                         SIDTipoGruppoSupporto2,
                                                                         GUID_NULLO,
                                                                         "",
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                         "",
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            Item = New ImageControls.ImageControlItem
            Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
            Item.Text = OggettoGruppoSupportoPredefinito.DescrizioneGruppoSupporto
            Item.Tag = OggettoGruppoSupportoPredefinito
            ImageComboGruppiSupporto.AddItem(Item)
        Else
            ' The Tag records the path for "all below": with first-level X and second-level Y it
            ' is (X, Y, GUID_NULLO), and ButtonOK_Click saves exactly that.
            OggettoGruppoSupportoPredefinito = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                         SIDTipoGruppoSupporto2,
                                                                         GUID_NULLO,
                                                                         "",
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                         "",
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            Item = New ImageControls.ImageControlItem
            Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
            Item.Text = OggettoGruppoSupportoPredefinito.DescrizioneGruppoSupporto
            Item.Tag = OggettoGruppoSupportoPredefinito
            ImageComboGruppiSupporto.AddItem(Item)

            ' A connection is opened only when there is a real second-level parent whose groups
            ' can be queried.
            Cn = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
            Try
                Cn.Open()
            Catch e As Exception
                Errore = True
                MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If (Not Errore) Then
                ' Here the function's last argument is the group's own column, so each group row
                ' is checked with all three of its ids against problem type 1.
                Istruzione = "select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto,"
                Istruzione = Istruzione & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString() & "',"
                Istruzione = Istruzione & "         '" & SIDTipoProblema1.ToString() & "',"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "         SIDTipoGruppoSupporto1,"
                Istruzione = Istruzione & "         SIDTipoGruppoSupporto2,"
                Istruzione = Istruzione & "         SIDGruppoSupporto)"
                Istruzione = Istruzione & "  from GruppiSupporto"
                Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                Istruzione = Istruzione & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                ' Both parent ids are filters, so only groups filed under exactly this first- and
                ' second-level pair are listed.
                Istruzione = Istruzione & "    and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString() & "'"
                Istruzione = Istruzione & "    and SIDGruppoSupporto = '" & GUID_SISTEMA.ToString() & "'"
                Cmd = New SqlCommand(Istruzione, Cn)
                Try
                    Dr = Cmd.ExecuteReader
                Catch e As Exception
                    MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Errore = True
                End Try
                If (Not Errore) Then
                    With Dr
                        ' Unlike the type loaders, this reads every row that matches the system
                        ' id, not just the first.
                        If (.HasRows) Then
                            Do While (.Read())
                                PuntatoreNomeCampo = 0
                                SIDGruppoSupporto = .GetGuid(PuntatoreNomeCampo)
                                PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                ' Every row in this loop is a system match, so each gets the
                                ' Predefinito suffix.
                                DescrizioneGruppoSupporto = Trim(.GetString(PuntatoreNomeCampo)) & _
                                                                   " (" & _
                                                                   My.Resources.Predefinito & _
                                                                   ")"
                                PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                NoteGruppoSupporto = Trim(.GetString(PuntatoreNomeCampo))
                                PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                ' The assignment check is the only filter at this problem level. A
                                ' group that fails it is not listed.
                                If (.GetBoolean(PuntatoreNomeCampo)) Then
                                    ' Group items carry all three ids. This is the triple
                                    ' ButtonOK_Click saves when the group is chosen.
                                    OgggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                           SIDTipoGruppoSupporto2,
                                                                           SIDGruppoSupporto,
                                                                           "",
                                                                           "",
                                                                           DescrizioneGruppoSupporto,
                                                                           "",
                                                                           "",
                                                                           NoteGruppoSupporto)
                                    Item = New ImageControls.ImageControlItem
                                    Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                    Item.Text = OgggettoGruppoSupporto.DescrizioneGruppoSupporto
                                    Item.Tag = OgggettoGruppoSupporto
                                    ImageComboGruppiSupporto.AddItem(Item)
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                    Dr = Nothing

                    ' The sorted query differs from the first only in the <> filter and the
                    ' ordering, so the column indexes stay the same.
                    Istruzione = "select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto,"
                    Istruzione = Istruzione & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString() & "',"
                    Istruzione = Istruzione & "         '" & SIDTipoProblema1.ToString() & "',"
                    Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
                    Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
                    Istruzione = Istruzione & "         SIDTipoGruppoSupporto1,"
                    Istruzione = Istruzione & "         SIDTipoGruppoSupporto2,"
                    Istruzione = Istruzione & "         SIDGruppoSupporto)"
                    Istruzione = Istruzione & "  from GruppiSupporto"
                    Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                    Istruzione = Istruzione & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                    Istruzione = Istruzione & "    and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString() & "'"
                    ' The <> leaves out the system group already listed.
                    Istruzione = Istruzione & "    and SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString() & "'"
                    Istruzione = Istruzione & "  order by DescrizioneGruppoSupporto"
                    Cmd = New SqlCommand(Istruzione, Cn)
                    Try
                        Dr = Cmd.ExecuteReader
                    Catch e As Exception
                        MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Errore = True
                    End Try
                    If (Not Errore) Then
                        With Dr
                            If (.HasRows) Then
                                Do While (.Read())
                                    PuntatoreNomeCampo = 0
                                    SIDGruppoSupporto = .GetGuid(PuntatoreNomeCampo)
                                    PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                    ' Only padding is removed. Non-system groups get no suffix.
                                    DescrizioneGruppoSupporto = Trim(.GetString(PuntatoreNomeCampo))
                                    PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                    NoteGruppoSupporto = Trim(.GetString(PuntatoreNomeCampo))
                                    PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                    If (.GetBoolean(PuntatoreNomeCampo)) Then
                                        OgggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                           SIDTipoGruppoSupporto2,
                                                                                           SIDGruppoSupporto,
                                                                                           "",
                                                                                           "",
                                                                                           DescrizioneGruppoSupporto,
                                                                                           "",
                                                                                           "",
                                                                                           NoteGruppoSupporto)
                                        Item = New ImageControls.ImageControlItem
                                        Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                        Item.Text = OgggettoGruppoSupporto.DescrizioneGruppoSupporto
                                        Item.Tag = OgggettoGruppoSupporto
                                        ' Groups are appended in read order after any system
                                        ' groups. Nothing here depends on their indexes, because
                                        ' no group is preselected.
                                        ImageComboGruppiSupporto.AddItem(Item)
                                    End If
                                Loop
                            End If
                            .Close()
                        End With
                        Dr = Nothing
                    End If
                End If
                ' Closed once both queries have run or one has failed. A failed ExecuteReader
                ' leaves no open reader on Cn.
                Cn.Close()
            End If
        End If

        If (Errore) Then
            ' On error the items added before the failure stay in the list, including the "all
            ' below" item, but the combo and OK are disabled, so none of them can be saved.
            ImageComboGruppiSupporto.Enabled = False
            TextBoxNoteGruppoSupporto.Text = ""
            ButtonOK.Enabled = False
        Else
            ' Index 0 is always the "all below" entry. The group combo's SelectedIndexChanged
            ' handler fills the note box from it.
            ImageComboGruppiSupporto.SelectedIndex = 0
            ' These are re-enabled because an earlier failed load, at this level or the one above,
            ' may have disabled them.
            ImageComboGruppiSupporto.Enabled = True
            ButtonOK.Enabled = True
        End If

        ' The caller, the second-level SelectedIndexChanged handler, ignores this result.
        Return Not Errore
    End Function

    ''' <summary>
    ''' This is the first-level type list for a second-level problem type. The layout is the same as
    ''' the first-level version, but each row needs both the assignment and the closing check. The
    ''' leading entry uses the "all elements cleared for the parent" text. As in the first-level
    ''' version, a failed Open or query shows a message, and the combo is not cleared first.
    ''' </summary>
    Public Function CaricaTipiGruppoSupporto1PerTipoProblema2() As Boolean
        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dr As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Istruzione As String
        Dim ItemSelezionato As Integer = -1
        Dim ContaItems As Integer = 0
        Dim SIDTipoGruppoSupporto1 As Guid
        Dim DescrizioneTipoGruppoSupporto1 As String = ""
        Dim NoteTipoGruppoSupporto1 As String = ""
        Dim PuntatoreNomeCampo As Integer
        Dim Item As ImageControls.ImageControlItem
        Dim OgggettoGruppoSupporto As OggettoGruppoSupporto
        Dim OggettoGruppoSupportoPredefinito As OggettoGruppoSupporto
        ' These two flags hold the assignment and closing checks of the row being read. Both are
        ' overwritten on every row, so no value carries over from one row to the next.
        Dim TipoProblema2AutorizzatoAssegnazione As Boolean = False
        Dim TipoProblema2AutorizzatoChiusura As Boolean = False

        ' As in the first-level problem version, a failed Open is only recorded here, and the
        ' message is shown once at the end.
        Cn = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            Cn.Open()
        Catch e As Exception
            Errore = True
            DescrizioneErrore = e.Message
        End Try
        ' The leading entry is added only after Open succeeds. After a failed Open this call adds
        ' nothing to the combo.
        If (Not Errore) Then
            OggettoGruppoSupportoPredefinito = New OggettoGruppoSupporto(GUID_NULLO,
                                                         GUID_NULLO,
                                                         GUID_NULLO,
                                                         My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE,
                                                         "",
                                                         "",
                                                         My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE,
                                                         "",
                                                         "")
            Item = New ImageControls.ImageControlItem
            Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
            Item.Text = OggettoGruppoSupportoPredefinito.DescrizioneTipoGruppoSupporto1
            Item.Tag = OggettoGruppoSupportoPredefinito
            ImageComboTipiGruppoSupporto1.AddItem(Item)
            ContaItems = 0
            If (SIDTipoGruppoSupporto1Selezionato = GUID_NULLO) Then
                ItemSelezionato = ContaItems
            End If
            ' This query has two function columns. Column 3 is the assignment check and column 4
            ' the closing check; the reads below depend on that order.
            Istruzione = "select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1,"
            ' The assignment check receives problem types 1 and 2 with GUID_NULLO as the third, so
            ' it is evaluated for the second-level problem type itself.
            Istruzione = Istruzione & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString() & "',"
            Istruzione = Istruzione & "         '" & SIDTipoProblema1.ToString() & "',"
            Istruzione = Istruzione & "         '" & SIDTipoProblema2.ToString() & "',"
            Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
            Istruzione = Istruzione & "         SIDTipoGruppoSupporto1,"
            Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
            Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "'),"
            ' The closing check receives problem type 1 with GUID_NULLO in the second and third
            ' positions. It is therefore evaluated against the parent first-level problem type,
            ' not against problem type 2.
            Istruzione = Istruzione & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
            Istruzione = Istruzione & "         '" & SIDTipoProblema1.ToString() & "',"
            Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
            Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
            Istruzione = Istruzione & "         SIDTipoGruppoSupporto1,"
            Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
            Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "')"
            Istruzione = Istruzione & "  from TipiGruppoSupporto1"
            Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
            Istruzione = Istruzione & "    and SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString() & "'"
            Cmd = New SqlCommand(Istruzione, Cn)
            Try
                Dr = Cmd.ExecuteReader
            Catch e As Exception
                DescrizioneErrore = e.Message
                Errore = True
            End Try
            If (Not Errore) Then
                With Dr
                    If (.HasRows) Then
                        ' Only the first system row is read, as in the first-level problem
                        ' version.
                        .Read()

                        PuntatoreNomeCampo = 0
                        SIDTipoGruppoSupporto1 = .GetGuid(PuntatoreNomeCampo)
                        PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                        ' The String.Trim method is used here instead of the Trim function. For
                        ' the non-NULL strings that GetString returns, both give the same result.
                        DescrizioneTipoGruppoSupporto1 = .GetString(PuntatoreNomeCampo).Trim() & _
                                                         " (" & _
                                                         My.Resources.Predefinito & _
                                                         ")"
                        PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                        NoteTipoGruppoSupporto1 = .GetString(PuntatoreNomeCampo).Trim()
                        PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                        TipoProblema2AutorizzatoAssegnazione = .GetBoolean(PuntatoreNomeCampo)
                        PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                        TipoProblema2AutorizzatoChiusura = .GetBoolean(PuntatoreNomeCampo)
                        ' A row is listed only when both the assignment check (column 3) and the
                        ' closing check (column 4) return true. A rejected row adds no item and
                        ' leaves ContaItems unchanged, so later preselection indexes stay correct.
                        If (TipoProblema2AutorizzatoAssegnazione And TipoProblema2AutorizzatoChiusura) Then
                            ' The system entry again carries GUID_SISTEMA at all three levels, as
                            ' in the first-level problem version.
                            OgggettoGruppoSupporto = New OggettoGruppoSupporto(GUID_SISTEMA,
                                                    GUID_SISTEMA,
                                                    GUID_SISTEMA,
                                                    DescrizioneTipoGruppoSupporto1,
                                                    "",
                                                    "",
                                                    NoteTipoGruppoSupporto1,
                                                    "",
                                                    "")
                            Item = New ImageControls.ImageControlItem
                            Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                            Item.Text = OgggettoGruppoSupporto.DescrizioneTipoGruppoSupporto1
                            Item.Tag = OgggettoGruppoSupporto
                            ImageComboTipiGruppoSupporto1.AddItem(Item)
                            ' ContaItems goes to 1 only for a system row that passed both checks.
                            ContaItems = ContaItems + 1
                            If (SIDTipoGruppoSupporto1Selezionato = SIDTipoGruppoSupporto1) Then
                                ItemSelezionato = ContaItems
                            End If
                        End If
                    End If
                    .Close()
                End With
                Dr = Nothing

                ' Same two function columns with the same arguments as the system-row query. Only
                ' the filter and the ordering differ.
                Istruzione = "select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1,"
                Istruzione = Istruzione & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString() & "',"
                Istruzione = Istruzione & "         '" & SIDTipoProblema1.ToString() & "',"
                Istruzione = Istruzione & "         '" & SIDTipoProblema2.ToString() & "',"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "         SIDTipoGruppoSupporto1,"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "'),"
                Istruzione = Istruzione & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                Istruzione = Istruzione & "         '" & SIDTipoProblema1.ToString() & "',"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "         SIDTipoGruppoSupporto1,"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "')"
                Istruzione = Istruzione & "  from TipiGruppoSupporto1"
                Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                ' The <> leaves out the system row already added above.
                Istruzione = Istruzione & "    and SIDTipoGruppoSupporto1 <> '" & GUID_SISTEMA.ToString() & "'"
                Istruzione = Istruzione & "  order by DescrizioneTipoGruppoSupporto1"
                Cmd = New SqlCommand(Istruzione, Cn)
                Try
                    Dr = Cmd.ExecuteReader
                Catch e As Exception
                    DescrizioneErrore = e.Message
                    Errore = True
                End Try
                If (Not Errore) Then
                    With Dr
                        If (.HasRows) Then
                            Do While (.Read())
                                PuntatoreNomeCampo = 0
                                SIDTipoGruppoSupporto1 = .GetGuid(PuntatoreNomeCampo)
                                PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                DescrizioneTipoGruppoSupporto1 = .GetString(PuntatoreNomeCampo).Trim()
                                PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                NoteTipoGruppoSupporto1 = .GetString(PuntatoreNomeCampo).Trim()
                                PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                TipoProblema2AutorizzatoAssegnazione = .GetBoolean(PuntatoreNomeCampo)
                                PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                TipoProblema2AutorizzatoChiusura = .GetBoolean(PuntatoreNomeCampo)
                                ' Example: a row that returns True for assignment and False for
                                ' closing is skipped and does not advance ContaItems, so the next
                                ' accepted row takes the index it would have had.
                                If (TipoProblema2AutorizzatoAssegnazione And TipoProblema2AutorizzatoChiusura) Then
                                    OgggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                       GUID_NULLO,
                                                                                       GUID_NULLO,
                                                                                       DescrizioneTipoGruppoSupporto1,
                                                                                       "",
                                                                                       "",
                                                                                       NoteTipoGruppoSupporto1,
                                                                                       "",
                                                                                       "")
                                    Item = New ImageControls.ImageControlItem
                                    Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                    Item.Text = OgggettoGruppoSupporto.DescrizioneTipoGruppoSupporto1
                                    Item.Tag = OgggettoGruppoSupporto
                                    ImageComboTipiGruppoSupporto1.AddItem(Item)
                                    ' Index rules match the first-level problem loader: the system
                                    ' row at 1 if listed, the sorted rows after it.
                                    ContaItems = ContaItems + 1
                                    If (SIDTipoGruppoSupporto1Selezionato = SIDTipoGruppoSupporto1) Then
                                        ItemSelezionato = ContaItems
                                    End If
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                    Dr = Nothing
                End If
            End If
            ' Closed whether or not a query failed, as long as Open succeeded.
            Cn.Close()
        End If

        If (Errore) Then
            ' One message for whichever step failed first. Later steps were skipped by the guards,
            ' so no second failure can be recorded.
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ImageComboTipiGruppoSupporto1.Enabled = False
            ImageComboTipiGruppoSupporto2.Enabled = False
            ImageComboGruppiSupporto.Enabled = False
            TextBoxNoteTipoGruppoSupporto1.Text = ""
            TextBoxNoteTipoGruppoSupporto2.Text = ""
            TextBoxNoteGruppoSupporto.Text = ""
        Else
            If (ItemSelezionato <> -1) Then
                ImageComboTipiGruppoSupporto1.SelectedIndex = ItemSelezionato
            Else
                ImageComboTipiGruppoSupporto1.SelectedIndex = 0
            End If
        End If

        ' True even when no row passed both checks and only the leading entry is listed.
        Return Not Errore
    End Function

    ''' <summary>
    ''' This is the second-level type list for a second-level problem type. It follows the same flow
    ''' as CaricaTipiGruppoSupporto2PerTipiProblema1, with both the assignment and the closing check
    ''' required for every row.
    ''' </summary>
    Public Function CaricaTipiGruppoSupporto2PerTipiProblema2(ByVal SIDTipoGruppoSupporto1 As Guid) As Boolean
        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dr As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Istruzione As String
        Dim ItemSelezionato As Integer = -1
        Dim ContaItems As Integer = 0
        Dim SIDTipoGruppoSupporto2 As Guid
        Dim DescrizioneTipoGruppoSupporto2 As String = ""
        Dim NoteTipoGruppoSupporto2 As String = ""
        Dim PuntatoreNomeCampo As Integer
        Dim Item As ImageControls.ImageControlItem
        Dim OgggettoGruppoSupporto As OggettoGruppoSupporto
        Dim OggettoGruppoSupportoPredefinito As OggettoGruppoSupporto
        Dim TipoProblema2AutorizzatoAssegnazione As Boolean = False
        Dim TipoProblema2AutorizzatoChiusura As Boolean = False

        ' Both lists are emptied before the GUID_NULLO test, so even the branch that runs no query
        ' removes the stale items.
        ImageComboTipiGruppoSupporto2.Items.Clear()
        ImageComboGruppiSupporto.Items.Clear()
        ' With the "all" first-level entry there is nothing to query, and only the "all below"
        ' entry is listed.
        If (SIDTipoGruppoSupporto1 = GUID_NULLO) Then
            SIDTipoGruppoSupporto2 = GUID_NULLO
            ' With the "all" parent, this Tag becomes (GUID_NULLO, GUID_NULLO, GUID_NULLO), and
            ' the group loader then also takes its branch that runs no query.
            OggettoGruppoSupportoPredefinito = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                         GUID_NULLO,
                                                                         GUID_NULLO,
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                         "",
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                         "")
            Item = New ImageControls.ImageControlItem
            Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
            Item.Text = OggettoGruppoSupportoPredefinito.DescrizioneTipoGruppoSupporto2
            Item.Tag = OggettoGruppoSupportoPredefinito
            ImageComboTipiGruppoSupporto2.AddItem(Item)
            ContaItems = 0
            If (SIDTipoGruppoSupporto2Selezionato = GUID_NULLO) Then
                ItemSelezionato = ContaItems
            End If
        Else
            ' With a real parent X, the leading Tag is (X, GUID_NULLO, GUID_NULLO), and the
            ' queried rows follow it.
            OggettoGruppoSupportoPredefinito = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                         GUID_NULLO,
                                                                         GUID_NULLO,
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                         "",
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                         "")
            Item = New ImageControls.ImageControlItem
            Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
            Item.Text = OggettoGruppoSupportoPredefinito.DescrizioneTipoGruppoSupporto2
            Item.Tag = OggettoGruppoSupportoPredefinito
            ImageComboTipiGruppoSupporto2.AddItem(Item)
            ContaItems = 0
            If (SIDTipoGruppoSupporto2Selezionato = GUID_NULLO) Then
                ItemSelezionato = ContaItems
            End If

            ' Each refill opens a fresh connection, and nothing is kept open between user
            ' selections.
            Cn = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
            Try
                Cn.Open()
            Catch e As Exception
                Errore = True
                ' The message is shown at once here, unlike in the first-level loaders, which show
                ' it at the end.
                MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If (Not Errore) Then
                ' Column 3 is the assignment check and column 4 the closing check; both must be
                ' true for a row to be listed.
                Istruzione = "select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2,"
                ' Assignment is checked for problem types 1 and 2 on the row's first- and
                ' second-level ids.
                Istruzione = Istruzione & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString() & "',"
                Istruzione = Istruzione & "        '" & SIDTipoProblema1.ToString() & "',"
                Istruzione = Istruzione & "        '" & SIDTipoProblema2.ToString() & "',"
                Istruzione = Istruzione & "        '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "        SIDTipoGruppoSupporto1,"
                Istruzione = Istruzione & "        SIDTipoGruppoSupporto2,"
                Istruzione = Istruzione & "        '" & GUID_NULLO.ToString() & "'),"
                ' Closing is checked against problem type 1 only, with GUID_NULLO in place of
                ' problem type 2, on the same two group-type ids.
                Istruzione = Istruzione & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                Istruzione = Istruzione & "        '" & SIDTipoProblema1.ToString() & "',"
                Istruzione = Istruzione & "        '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "        '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "        SIDTipoGruppoSupporto1,"
                Istruzione = Istruzione & "        SIDTipoGruppoSupporto2,"
                Istruzione = Istruzione & "        '" & GUID_NULLO.ToString() & "')"
                Istruzione = Istruzione & "  from TipiGruppoSupporto2"
                Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                ' Rows are restricted to the chosen parent, so changing the first-level selection
                ' changes which second-level rows can appear.
                Istruzione = Istruzione & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                Istruzione = Istruzione & "    and SIDTipoGruppoSupporto2 = '" & GUID_SISTEMA.ToString() & "'"
                Cmd = New SqlCommand(Istruzione, Cn)
                Try
                    Dr = Cmd.ExecuteReader
                Catch e As Exception
                    MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Errore = True
                End Try
                If (Not Errore) Then
                    With Dr
                        If (.HasRows) Then
                            ' Only the first system row is read.
                            .Read()

                            PuntatoreNomeCampo = 0
                            SIDTipoGruppoSupporto2 = .GetGuid(PuntatoreNomeCampo)
                            PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                            DescrizioneTipoGruppoSupporto2 = .GetString(PuntatoreNomeCampo).Trim() & _
                                                             " (" & _
                                                             My.Resources.Predefinito & _
                                                             ")"
                            PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                            NoteTipoGruppoSupporto2 = .GetString(PuntatoreNomeCampo).Trim()
                            PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                            TipoProblema2AutorizzatoAssegnazione = .GetBoolean(PuntatoreNomeCampo)
                            PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                            TipoProblema2AutorizzatoChiusura = .GetBoolean(PuntatoreNomeCampo)
                            ' Both checks must be true. Otherwise the system row adds no item, and
                            ' the sorted rows start at index 1.
                            If (TipoProblema2AutorizzatoAssegnazione And TipoProblema2AutorizzatoChiusura) Then
                                OgggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                   SIDTipoGruppoSupporto2,
                                                                                   GUID_NULLO,
                                                                                   "",
                                                                                   DescrizioneTipoGruppoSupporto2,
                                                                                   "",
                                                                                   "",
                                                                                   NoteTipoGruppoSupporto2,
                                                                                   "")
                                Item = New ImageControls.ImageControlItem
                                Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                Item.Text = OgggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
                                Item.Tag = OgggettoGruppoSupporto
                                ImageComboTipiGruppoSupporto2.AddItem(Item)
                                ContaItems = ContaItems + 1
                                If (SIDTipoGruppoSupporto2Selezionato = SIDTipoGruppoSupporto2) Then
                                    ItemSelezionato = ContaItems
                                End If
                            End If
                        End If
                        .Close()
                    End With
                    Dr = Nothing

                    ' The sorted query repeats both function columns with the same arguments, so
                    ' the reads below use the same indexes.
                    Istruzione = "select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2,"
                    Istruzione = Istruzione & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString() & "',"
                    Istruzione = Istruzione & "        '" & SIDTipoProblema1.ToString() & "',"
                    Istruzione = Istruzione & "        '" & SIDTipoProblema2.ToString() & "',"
                    Istruzione = Istruzione & "        '" & GUID_NULLO.ToString() & "',"
                    Istruzione = Istruzione & "        SIDTipoGruppoSupporto1,"
                    Istruzione = Istruzione & "        SIDTipoGruppoSupporto2,"
                    Istruzione = Istruzione & "        '" & GUID_NULLO.ToString() & "'),"
                    Istruzione = Istruzione & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                    Istruzione = Istruzione & "        '" & SIDTipoProblema1.ToString() & "',"
                    Istruzione = Istruzione & "        '" & GUID_NULLO.ToString() & "',"
                    Istruzione = Istruzione & "        '" & GUID_NULLO.ToString() & "',"
                    Istruzione = Istruzione & "        SIDTipoGruppoSupporto1,"
                    Istruzione = Istruzione & "        SIDTipoGruppoSupporto2,"
                    Istruzione = Istruzione & "        '" & GUID_NULLO.ToString() & "')"
                    Istruzione = Istruzione & "  from TipiGruppoSupporto2"
                    Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                    Istruzione = Istruzione & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                    ' The <> leaves out the system row already added above.
                    Istruzione = Istruzione & "    and SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString() & "'"
                    Istruzione = Istruzione & "  order by DescrizioneTipoGruppoSupporto2"
                    Cmd = New SqlCommand(Istruzione, Cn)
                    Try
                        Dr = Cmd.ExecuteReader
                    Catch e As Exception
                        MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Errore = True
                    End Try
                    If (Not Errore) Then
                        With Dr
                            If (.HasRows) Then
                                Do While (.Read())
                                    PuntatoreNomeCampo = 0
                                    SIDTipoGruppoSupporto2 = .GetGuid(PuntatoreNomeCampo)
                                    PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                    DescrizioneTipoGruppoSupporto2 = .GetString(PuntatoreNomeCampo).Trim()
                                    PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                    NoteTipoGruppoSupporto2 = .GetString(PuntatoreNomeCampo).Trim()
                                    PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                    TipoProblema2AutorizzatoAssegnazione = .GetBoolean(PuntatoreNomeCampo)
                                    PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                    TipoProblema2AutorizzatoChiusura = .GetBoolean(PuntatoreNomeCampo)
                                    If (TipoProblema2AutorizzatoAssegnazione And TipoProblema2AutorizzatoChiusura) Then
                                        OgggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                   SIDTipoGruppoSupporto2,
                                                                                   GUID_NULLO,
                                                                                   "",
                                                                                   DescrizioneTipoGruppoSupporto2,
                                                                                   "",
                                                                                   "",
                                                                                   NoteTipoGruppoSupporto2,
                                                                                   "")
                                        Item = New ImageControls.ImageControlItem
                                        Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                        Item.Text = OgggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
                                        Item.Tag = OgggettoGruppoSupporto
                                        ImageComboTipiGruppoSupporto2.AddItem(Item)
                                        ' Each accepted row advances the count by one, which keeps
                                        ' the count equal to the row's position in the combo.
                                        ContaItems = ContaItems + 1
                                        If (SIDTipoGruppoSupporto2Selezionato = SIDTipoGruppoSupporto2) Then
                                            ItemSelezionato = ContaItems
                                        End If
                                    End If
                                Loop
                            End If
                            .Close()
                        End With
                        Dr = Nothing
                    End If
                End If
                ' Reached after both queries, or after the first failure within them.
                Cn.Close()
            End If
        End If

        If (Errore) Then
            ImageComboTipiGruppoSupporto2.Enabled = False
            ImageComboGruppiSupporto.Enabled = False
            TextBoxNoteTipoGruppoSupporto2.Text = ""
            TextBoxNoteGruppoSupporto.Text = ""
            ButtonOK.Enabled = False
        Else
            ' As in the other second-level loaders, success hands the Enabled state back to the
            ' stored lock.
            ImageComboTipiGruppoSupporto2.Enabled = Not SwTipoGruppoSupporto2Bloccato
            If (ItemSelezionato <> -1) Then
                ImageComboTipiGruppoSupporto2.SelectedIndex = ItemSelezionato
            Else
                ImageComboTipiGruppoSupporto2.SelectedIndex = 0
            End If
        End If

        Return Not Errore
    End Function

    ''' <summary>
    ''' This is the group list for a second-level problem type. It matches
    ''' CaricaGruppiSupportoPerTipiProblema1, with both checks required for every group.
    ''' </summary>
    Public Function CaricaGruppiSupportoPerTipiProblema2(ByVal SIDTipoGruppoSupporto1 As Guid,
                                          ByVal SIDTipoGruppoSupporto2 As Guid) As Boolean
        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dr As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Istruzione As String
        Dim SIDGruppoSupporto As Guid
        Dim DescrizioneGruppoSupporto As String = ""
        Dim NoteGruppoSupporto As String = ""
        Dim PuntatoreNomeCampo As Integer
        Dim Item As ImageControls.ImageControlItem
        Dim OgggettoGruppoSupporto As OggettoGruppoSupporto
        Dim OggettoGruppoSupportoPredefinito As OggettoGruppoSupporto
        Dim TipoProblema2AutorizzatoAssegnazione As Boolean = False
        Dim TipoProblema2AutorizzatoChiusura As Boolean = False

        ' Emptied first so that groups from a previous second-level selection never remain.
        ImageComboGruppiSupporto.Items.Clear()
        ' A second-level id of GUID_NULLO offers only the "all below" entry, with no query.
        If (SIDTipoGruppoSupporto2 = GUID_NULLO) Then
            SIDGruppoSupporto = GUID_NULLO
            ' With no second-level parent, the only item is "all below", tagged with the two
            ' passed ids and GUID_NULLO.
            OggettoGruppoSupportoPredefinito = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                         SIDTipoGruppoSupporto2,
                                                                         GUID_NULLO,
                                                                         "",
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                         "",
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            Item = New ImageControls.ImageControlItem
            Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
            Item.Text = OggettoGruppoSupportoPredefinito.DescrizioneGruppoSupporto
            Item.Tag = OggettoGruppoSupportoPredefinito
            ImageComboGruppiSupporto.AddItem(Item)
        Else
            ' With a real parent pair, the same leading item is added first and the queried groups
            ' follow it.
            OggettoGruppoSupportoPredefinito = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                         SIDTipoGruppoSupporto2,
                                                                         GUID_NULLO,
                                                                         "",
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                         "",
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            Item = New ImageControls.ImageControlItem
            Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
            Item.Text = OggettoGruppoSupportoPredefinito.DescrizioneGruppoSupporto
            Item.Tag = OggettoGruppoSupportoPredefinito
            ImageComboGruppiSupporto.AddItem(Item)

            ' A connection is opened only on this branch.
            Cn = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
            Try
                Cn.Open()
            Catch e As Exception
                Errore = True
                MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If (Not Errore) Then
                Istruzione = "select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto,"
                ' Assignment is checked with problem types 1 and 2 on the group's three ids.
                Istruzione = Istruzione & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString() & "',"
                Istruzione = Istruzione & "        '" & SIDTipoProblema1.ToString() & "',"
                Istruzione = Istruzione & "        '" & SIDTipoProblema2.ToString() & "',"
                Istruzione = Istruzione & "        '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "        SIDTipoGruppoSupporto1,"
                Istruzione = Istruzione & "        SIDTipoGruppoSupporto2,"
                Istruzione = Istruzione & "        SIDGruppoSupporto),"
                ' Closing is checked with problem type 1 only, using GUID_NULLO for problem type
                ' 2, on the same three ids.
                Istruzione = Istruzione & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                Istruzione = Istruzione & "        '" & SIDTipoProblema1.ToString() & "',"
                Istruzione = Istruzione & "        '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "        '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "        SIDTipoGruppoSupporto1,"
                Istruzione = Istruzione & "        SIDTipoGruppoSupporto2,"
                Istruzione = Istruzione & "        SIDGruppoSupporto)"
                Istruzione = Istruzione & "  from GruppiSupporto"
                Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                Istruzione = Istruzione & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                Istruzione = Istruzione & "    and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString() & "'"
                ' This first query looks only for the system group under the chosen pair.
                Istruzione = Istruzione & "    and SIDGruppoSupporto = '" & GUID_SISTEMA.ToString() & "'"
                Cmd = New SqlCommand(Istruzione, Cn)
                Try
                    Dr = Cmd.ExecuteReader
                Catch e As Exception
                    MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Errore = True
                End Try
                If (Not Errore) Then
                    With Dr
                        If (.HasRows) Then
                            ' Only the first row is read here, unlike the first-level group
                            ' loader, which reads every match.
                            .Read()

                            PuntatoreNomeCampo = 0
                            SIDGruppoSupporto = .GetGuid(PuntatoreNomeCampo)
                            PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                            DescrizioneGruppoSupporto = .GetString(PuntatoreNomeCampo).Trim() & _
                                                        " (" & _
                                                        My.Resources.Predefinito & _
                                                        ")"
                            PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                            NoteGruppoSupporto = .GetString(PuntatoreNomeCampo).Trim()
                            PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                            TipoProblema2AutorizzatoAssegnazione = .GetBoolean(PuntatoreNomeCampo)
                            PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                            TipoProblema2AutorizzatoChiusura = .GetBoolean(PuntatoreNomeCampo)
                            ' A system group that fails either check is left out, and the sorted
                            ' groups then directly follow the leading entry.
                            If (TipoProblema2AutorizzatoAssegnazione And TipoProblema2AutorizzatoChiusura) Then
                                OgggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                       SIDTipoGruppoSupporto2,
                                                                       SIDGruppoSupporto,
                                                                       "",
                                                                       "",
                                                                       DescrizioneGruppoSupporto,
                                                                       "",
                                                                       "",
                                                                       NoteGruppoSupporto)
                                Item = New ImageControls.ImageControlItem
                                Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                Item.Text = OgggettoGruppoSupporto.DescrizioneGruppoSupporto
                                Item.Tag = OgggettoGruppoSupporto
                                ImageComboGruppiSupporto.AddItem(Item)
                            End If
                        End If
                        .Close()
                    End With
                    Dr = Nothing

                    ' The second query lists the other groups under the pair, sorted by
                    ' description, with the same two function columns.
                    Istruzione = "select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto,"
                    Istruzione = Istruzione & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString() & "',"
                    Istruzione = Istruzione & "        '" & SIDTipoProblema1.ToString() & "',"
                    Istruzione = Istruzione & "        '" & SIDTipoProblema2.ToString() & "',"
                    Istruzione = Istruzione & "        '" & GUID_NULLO.ToString() & "',"
                    Istruzione = Istruzione & "        SIDTipoGruppoSupporto1,"
                    Istruzione = Istruzione & "        SIDTipoGruppoSupporto2,"
                    Istruzione = Istruzione & "        SIDGruppoSupporto),"
                    Istruzione = Istruzione & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                    Istruzione = Istruzione & "        '" & SIDTipoProblema1.ToString() & "',"
                    Istruzione = Istruzione & "        '" & GUID_NULLO.ToString() & "',"
                    Istruzione = Istruzione & "        '" & GUID_NULLO.ToString() & "',"
                    Istruzione = Istruzione & "        SIDTipoGruppoSupporto1,"
                    Istruzione = Istruzione & "        SIDTipoGruppoSupporto2,"
                    Istruzione = Istruzione & "        SIDGruppoSupporto)"
                    Istruzione = Istruzione & "  from GruppiSupporto"
                    Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                    Istruzione = Istruzione & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                    Istruzione = Istruzione & "    and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString() & "'"
                    ' The <> keeps the system group from being listed twice.
                    Istruzione = Istruzione & "    and SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString() & "'"
                    Istruzione = Istruzione & "  order by DescrizioneGruppoSupporto"
                    Cmd = New SqlCommand(Istruzione, Cn)
                    Try
                        Dr = Cmd.ExecuteReader
                    Catch e As Exception
                        MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Errore = True
                    End Try
                    If (Not Errore) Then
                        With Dr
                            If (.HasRows) Then
                                Do While (.Read())
                                    PuntatoreNomeCampo = 0
                                    SIDGruppoSupporto = .GetGuid(PuntatoreNomeCampo)
                                    PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                    DescrizioneGruppoSupporto = .GetString(PuntatoreNomeCampo).Trim()
                                    PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                    NoteGruppoSupporto = .GetString(PuntatoreNomeCampo).Trim()
                                    PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                    TipoProblema2AutorizzatoAssegnazione = .GetBoolean(PuntatoreNomeCampo)
                                    PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                    TipoProblema2AutorizzatoChiusura = .GetBoolean(PuntatoreNomeCampo)
                                    If (TipoProblema2AutorizzatoAssegnazione And TipoProblema2AutorizzatoChiusura) Then
                                        OgggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                           SIDTipoGruppoSupporto2,
                                                                                           SIDGruppoSupporto,
                                                                                           "",
                                                                                           "",
                                                                                           DescrizioneGruppoSupporto,
                                                                                           "",
                                                                                           "",
                                                                                           NoteGruppoSupporto)
                                        Item = New ImageControls.ImageControlItem
                                        Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                        Item.Text = OgggettoGruppoSupporto.DescrizioneGruppoSupporto
                                        Item.Tag = OgggettoGruppoSupporto
                                        ' Groups are appended in read order. No index tracking is
                                        ' needed, because groups have no preselection.
                                        ImageComboGruppiSupporto.AddItem(Item)
                                    End If
                                Loop
                            End If
                            .Close()
                        End With
                        Dr = Nothing
                    End If
                End If
                Cn.Close()
            End If
        End If

        If (Errore) Then
            ' On error the combo and OK are disabled, while the items added before the failure
            ' stay in the list.
            ImageComboGruppiSupporto.Enabled = False
            TextBoxNoteGruppoSupporto.Text = ""
            ButtonOK.Enabled = False
        Else
            ' This always selects index 0, the "all below" entry, and then re-enables the group
            ' combo and OK.
            ImageComboGruppiSupporto.SelectedIndex = 0
            ImageComboGruppiSupporto.Enabled = True
            ButtonOK.Enabled = True
        End If

        Return Not Errore
    End Function

    ''' <summary>
    ''' This saves the selected group entry as cleared to close the current problem type, calling
    ''' the stored-procedure helper for the problem's level. The problem ids come from the fields
    ''' and the three group ids from the selected item.
    ''' </summary>
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Dim OggettoGruppoSupportoSelezionato As OggettoGruppoSupporto
        ' A local helper separate from LogiXSP, built for this one save.
        Dim SP As StoredProcedures.SP

        ' A new helper is built for each save, so ErroreProcedura and DescrizioneErrore below
        ' reflect only this call.
        SP = New StoredProcedures.SP(ConnectionTimeOut)
        ' The three ids saved always come from the group combo's item Tag. That Tag already holds
        ' the full path from the levels above. Choosing the leading first-level entry gives
        ' (GUID_NULLO, GUID_NULLO, GUID_NULLO). First-level type X with "all below" at the second
        ' level gives (X, GUID_NULLO, GUID_NULLO). X, second-level Y and "all below" for groups
        ' gives (X, Y, GUID_NULLO). Choosing the system first-level entry leads to triples that
        ' start with GUID_SISTEMA. This line needs a selected item. ButtonOK is re-enabled only by
        ' a successful group load, and that load always sets index 0.
        OggettoGruppoSupportoSelezionato = DirectCast(ImageComboGruppiSupporto.SelectedItem.Tag, OggettoGruppoSupporto)
        ' This uses the same level test as ShowDialogConDati. The procedure called must match the
        ' level the lists were built for.
        If (SIDTipoProblema2 = GUID_NULLO) Then
            ' First-level problem type: only SIDTipoProblema1 is passed, followed by the three
            ' group ids from the selected Tag.
            SP.SPTipoProblema1AggiungiGruppoSupportoAutorizzatoChiusura(NomeServer,
                                                                        NomeDatabase,
                                                                        False,
                                                                        SIDOrganizzazione,
                                                                        SIDTipoProblema1,
                                                                        OggettoGruppoSupportoSelezionato.SIDTipoGruppoSupporto1,
                                                                        OggettoGruppoSupportoSelezionato.SIDTipoGruppoSupporto2,
                                                                        OggettoGruppoSupportoSelezionato.SIDGruppoSupporto)
        ElseIf (SIDTipoProblema3 = GUID_NULLO) Then
            ' Second-level problem type: both problem ids are passed before the three group ids.
            SP.SPTipoProblema2AggiungiGruppoSupportoAutorizzatoChiusura(NomeServer,
                                                                        NomeDatabase,
                                                                        False,
                                                                        SIDOrganizzazione,
                                                                        SIDTipoProblema1,
                                                                        SIDTipoProblema2,
                                                                        OggettoGruppoSupportoSelezionato.SIDTipoGruppoSupporto1,
                                                                        OggettoGruppoSupportoSelezionato.SIDTipoGruppoSupporto2,
                                                                        OggettoGruppoSupportoSelezionato.SIDGruppoSupporto)
        Else
            ' Third-level problem type: all three problem ids are passed before the three group
            ' ids.
            SP.SPTipoProblema3AggiungiGruppoSupportoAutorizzatoChiusura(NomeServer,
                                                                        NomeDatabase,
                                                                        False,
                                                                        SIDOrganizzazione,
                                                                        SIDTipoProblema1,
                                                                        SIDTipoProblema2,
                                                                        SIDTipoProblema3,
                                                                        OggettoGruppoSupportoSelezionato.SIDTipoGruppoSupporto1,
                                                                        OggettoGruppoSupportoSelezionato.SIDTipoGruppoSupporto2,
                                                                        OggettoGruppoSupportoSelezionato.SIDGruppoSupporto)
        End If
        ' ErroreProcedura is read after whichever of the three procedures ran.
        If (SP.ErroreProcedura) Then
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            MsgBox(My.Resources.L_oggetto_è_stato_aggiunto_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
            ' ButtonOK has no DialogResult in the designer, so the dialog closes only here, after
            ' a successful save. After a failed save the message is shown and the dialog stays
            ' open with the same choices, so the user can try again or cancel.
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' This is the first-level type list for a third-level problem type. It matches the
    ''' second-level version, with problem type 3 also passed to the assignment check, and it
    ''' likewise requires both checks.
    ''' </summary>
    Public Function CaricaTipiGruppoSupporto1PerTipoProblema3() As Boolean
        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dr As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Istruzione As String = ""
        Dim ItemSelezionato As Integer = -1
        Dim ContaItems As Integer = 0
        Dim SIDTipoGruppoSupporto1 As Guid
        Dim DescrizioneTipoGruppoSupporto1 As String = ""
        Dim NoteTipoGruppoSupporto1 As String = ""
        Dim PuntatoreNomeCampo As Integer
        Dim Item As ImageControls.ImageControlItem
        Dim OgggettoGruppoSupporto As OggettoGruppoSupporto
        Dim OggettoGruppoSupportoPredefinito As OggettoGruppoSupporto
        Dim TipoProblema3AutorizzatoAssegnazione As Boolean = False
        Dim TipoProblema3AutorizzatoChiusura As Boolean = False

        ' Same flow as the second-level problem version: one connection for both queries, the
        ' message shown at the end, and no clearing of the combo.
        Cn = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            Cn.Open()
        Catch e As Exception
            Errore = True
            DescrizioneErrore = e.Message
        End Try
        If (Not Errore) Then
            OggettoGruppoSupportoPredefinito = New OggettoGruppoSupporto(GUID_NULLO,
                                                                         GUID_NULLO,
                                                                         GUID_NULLO,
                                                                         My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE,
                                                                         "",
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE,
                                                                         "",
                                                                         "")
            Item = New ImageControls.ImageControlItem
            Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
            Item.Text = OggettoGruppoSupportoPredefinito.DescrizioneTipoGruppoSupporto1
            Item.Tag = OggettoGruppoSupportoPredefinito
            ImageComboTipiGruppoSupporto1.AddItem(Item)
            ContaItems = 0
            If (SIDTipoGruppoSupporto1Selezionato = GUID_NULLO) Then
                ItemSelezionato = ContaItems
            End If
            ' Column 3 is the assignment check and column 4 the closing check.
            Istruzione = "select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1,"
            ' Assignment is checked with all three problem ids, so it is evaluated for the
            ' third-level problem type itself.
            Istruzione = Istruzione & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString() & "',"
            Istruzione = Istruzione & "         '" & SIDTipoProblema1.ToString() & "',"
            Istruzione = Istruzione & "         '" & SIDTipoProblema2.ToString() & "',"
            Istruzione = Istruzione & "         '" & SIDTipoProblema3.ToString() & "',"
            Istruzione = Istruzione & "         SIDTipoGruppoSupporto1,"
            Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
            Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "'),"
            ' Closing is checked with problem types 1 and 2 and GUID_NULLO as the third, so it is
            ' evaluated against the parent second-level problem type.
            Istruzione = Istruzione & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
            Istruzione = Istruzione & "         '" & SIDTipoProblema1.ToString() & "',"
            Istruzione = Istruzione & "         '" & SIDTipoProblema2.ToString() & "',"
            Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
            Istruzione = Istruzione & "         SIDTipoGruppoSupporto1,"
            Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
            Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "')"
            Istruzione = Istruzione & "  from TipiGruppoSupporto1"
            Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
            Istruzione = Istruzione & "    and SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString() & "'"
            Cmd = New SqlCommand(Istruzione, Cn)
            Try
                Dr = Cmd.ExecuteReader
            Catch e As Exception
                DescrizioneErrore = e.Message
                Errore = True
            End Try
            If (Not Errore) Then
                With Dr
                    If (.HasRows) Then
                        ' Only the first system row is read.
                        .Read()

                        PuntatoreNomeCampo = 0
                        SIDTipoGruppoSupporto1 = .GetGuid(PuntatoreNomeCampo)
                        PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                        DescrizioneTipoGruppoSupporto1 = .GetString(PuntatoreNomeCampo).Trim() & _
                                                         " (" & _
                                                         My.Resources.Predefinito & _
                                                         ")"
                        PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                        NoteTipoGruppoSupporto1 = .GetString(PuntatoreNomeCampo).Trim()
                        PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                        TipoProblema3AutorizzatoAssegnazione = .GetBoolean(PuntatoreNomeCampo)
                        PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                        TipoProblema3AutorizzatoChiusura = .GetBoolean(PuntatoreNomeCampo)
                        ' Both checks must be true for the system row to be listed.
                        If (TipoProblema3AutorizzatoAssegnazione And TipoProblema3AutorizzatoChiusura) Then
                            OgggettoGruppoSupporto = New OggettoGruppoSupporto(GUID_SISTEMA,
                                                                                GUID_SISTEMA,
                                                                                GUID_SISTEMA,
                                                                                DescrizioneTipoGruppoSupporto1,
                                                                                "",
                                                                                "",
                                                                                NoteTipoGruppoSupporto1,
                                                                                "",
                                                                                "")
                            Item = New ImageControls.ImageControlItem
                            Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                            Item.Text = OgggettoGruppoSupporto.DescrizioneTipoGruppoSupporto1
                            Item.Tag = OgggettoGruppoSupporto
                            ImageComboTipiGruppoSupporto1.AddItem(Item)
                            ' A listed system row takes index 1.
                            ContaItems = ContaItems + 1
                            If (SIDTipoGruppoSupporto1Selezionato = SIDTipoGruppoSupporto1) Then
                                ItemSelezionato = ContaItems
                            End If
                        End If
                    End If
                    .Close()
                End With
                Dr = Nothing

                ' The sorted query uses the same arguments as the system query, adding only the <>
                ' filter and the ordering.
                Istruzione = "select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1,"
                Istruzione = Istruzione & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString() & "',"
                Istruzione = Istruzione & "         '" & SIDTipoProblema1.ToString() & "',"
                Istruzione = Istruzione & "         '" & SIDTipoProblema2.ToString() & "',"
                Istruzione = Istruzione & "         '" & SIDTipoProblema3.ToString() & "',"
                Istruzione = Istruzione & "         SIDTipoGruppoSupporto1,"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "'),"
                Istruzione = Istruzione & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                Istruzione = Istruzione & "         '" & SIDTipoProblema1.ToString() & "',"
                Istruzione = Istruzione & "         '" & SIDTipoProblema2.ToString() & "',"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "         SIDTipoGruppoSupporto1,"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "')"
                Istruzione = Istruzione & "  from TipiGruppoSupporto1"
                Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                ' The <> leaves out the system row already added above.
                Istruzione = Istruzione & "    and SIDTipoGruppoSupporto1 <> '" & GUID_SISTEMA.ToString() & "'"
                Istruzione = Istruzione & "  order by DescrizioneTipoGruppoSupporto1"
                Cmd = New SqlCommand(Istruzione, Cn)
                Try
                    Dr = Cmd.ExecuteReader
                Catch e As Exception
                    DescrizioneErrore = e.Message
                    Errore = True
                End Try
                If (Not Errore) Then
                    With Dr
                        If (.HasRows) Then
                            Do While (.Read())
                                PuntatoreNomeCampo = 0
                                SIDTipoGruppoSupporto1 = .GetGuid(PuntatoreNomeCampo)
                                PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                DescrizioneTipoGruppoSupporto1 = .GetString(PuntatoreNomeCampo).Trim()
                                PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                NoteTipoGruppoSupporto1 = .GetString(PuntatoreNomeCampo).Trim()
                                PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                TipoProblema3AutorizzatoAssegnazione = .GetBoolean(PuntatoreNomeCampo)
                                PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                TipoProblema3AutorizzatoChiusura = .GetBoolean(PuntatoreNomeCampo)
                                ' Example: a row cleared for closing under the parent but not for
                                ' assignment to the third-level problem type is skipped and takes
                                ' no index.
                                If (TipoProblema3AutorizzatoAssegnazione And TipoProblema3AutorizzatoChiusura) Then
                                    OgggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                       GUID_NULLO,
                                                                                       GUID_NULLO,
                                                                                       DescrizioneTipoGruppoSupporto1,
                                                                                       "",
                                                                                       "",
                                                                                       NoteTipoGruppoSupporto1,
                                                                                       "",
                                                                                       "")
                                    Item = New ImageControls.ImageControlItem
                                    Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                    Item.Text = OgggettoGruppoSupporto.DescrizioneTipoGruppoSupporto1
                                    Item.Tag = OgggettoGruppoSupporto
                                    ImageComboTipiGruppoSupporto1.AddItem(Item)
                                    ContaItems = ContaItems + 1
                                    If (SIDTipoGruppoSupporto1Selezionato = SIDTipoGruppoSupporto1) Then
                                        ItemSelezionato = ContaItems
                                    End If
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                    Dr = Nothing
                End If
            End If
            ' Closed once the queries finish or one of them fails.
            Cn.Close()
        End If

        If (Errore) Then
            ' One message for the first failure, as in the other first-level loaders.
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ImageComboTipiGruppoSupporto1.Enabled = False
            ImageComboTipiGruppoSupporto2.Enabled = False
            ImageComboGruppiSupporto.Enabled = False
            TextBoxNoteTipoGruppoSupporto1.Text = ""
            TextBoxNoteTipoGruppoSupporto2.Text = ""
            TextBoxNoteGruppoSupporto.Text = ""
        Else
            If (ItemSelezionato <> -1) Then
                ImageComboTipiGruppoSupporto1.SelectedIndex = ItemSelezionato
            Else
                ImageComboTipiGruppoSupporto1.SelectedIndex = 0
            End If
        End If

        ' False makes ShowDialogConDati skip ShowDialog.
        Return Not Errore
    End Function

    ''' <summary>
    ''' This is the second-level type list for a third-level problem type. It follows the same flow
    ''' as the other second-level loaders, with both checks required for every row.
    ''' </summary>
    Public Function CaricaTipiGruppoSupporto2PerTipiProblema3(ByVal SIDTipoGruppoSupporto1 As Guid) As Boolean
        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dr As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Istruzione As String
        Dim ItemSelezionato As Integer = -1
        Dim ContaItems As Integer = 0
        Dim SIDTipoGruppoSupporto2 As Guid
        Dim DescrizioneTipoGruppoSupporto2 As String = ""
        Dim NoteTipoGruppoSupporto2 As String = ""
        Dim PuntatoreNomeCampo As Integer
        Dim Item As ImageControls.ImageControlItem
        Dim OgggettoGruppoSupporto As OggettoGruppoSupporto
        Dim OggettoGruppoSupportoPredefinito As OggettoGruppoSupporto
        Dim TipoProblema3AutorizzatoAssegnazione As Boolean = False
        Dim TipoProblema3AutorizzatoChiusura As Boolean = False

        ' Both lists are emptied before the GUID_NULLO test.
        ImageComboTipiGruppoSupporto2.Items.Clear()
        ImageComboGruppiSupporto.Items.Clear()
        ' With the "all" first-level entry there is nothing to query, and only the "all below"
        ' entry is listed.
        If (SIDTipoGruppoSupporto1 = GUID_NULLO) Then
            SIDTipoGruppoSupporto2 = GUID_NULLO
            ' The Tag keeps the passed first-level id, which here is GUID_NULLO.
            OggettoGruppoSupportoPredefinito = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                         GUID_NULLO,
                                                                         GUID_NULLO,
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                         "",
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                         "")
            Item = New ImageControls.ImageControlItem
            Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
            Item.Text = OggettoGruppoSupportoPredefinito.DescrizioneTipoGruppoSupporto2
            Item.Tag = OggettoGruppoSupportoPredefinito
            ImageComboTipiGruppoSupporto2.AddItem(Item)
            ContaItems = 0
            If (SIDTipoGruppoSupporto2Selezionato = GUID_NULLO) Then
                ItemSelezionato = ContaItems
            End If
        Else
            OggettoGruppoSupportoPredefinito = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                         GUID_NULLO,
                                                                         GUID_NULLO,
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                         "",
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                         "")
            Item = New ImageControls.ImageControlItem
            Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
            Item.Text = OggettoGruppoSupportoPredefinito.DescrizioneTipoGruppoSupporto2
            Item.Tag = OggettoGruppoSupportoPredefinito
            ImageComboTipiGruppoSupporto2.AddItem(Item)
            ContaItems = 0
            If (SIDTipoGruppoSupporto2Selezionato = GUID_NULLO) Then
                ItemSelezionato = ContaItems
            End If

            ' A new connection is opened for each refill.
            Cn = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
            Try
                Cn.Open()
            Catch e As Exception
                Errore = True
                MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If (Not Errore) Then
                ' Column 3 is the assignment check and column 4 the closing check; the reads below
                ' depend on that order.
                Istruzione = "select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2,"
                ' Assignment is checked with all three problem ids on the row's two group-type
                ' ids.
                Istruzione = Istruzione & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString() & "',"
                Istruzione = Istruzione & "         '" & SIDTipoProblema1.ToString() & "',"
                Istruzione = Istruzione & "         '" & SIDTipoProblema2.ToString() & "',"
                Istruzione = Istruzione & "         '" & SIDTipoProblema3.ToString() & "',"
                Istruzione = Istruzione & "         SIDTipoGruppoSupporto1,"
                Istruzione = Istruzione & "         SIDTipoGruppoSupporto2,"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "'),"
                ' Closing is checked with problem types 1 and 2 and GUID_NULLO as the third.
                Istruzione = Istruzione & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                Istruzione = Istruzione & "         '" & SIDTipoProblema1.ToString() & "',"
                Istruzione = Istruzione & "         '" & SIDTipoProblema2.ToString() & "',"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "         SIDTipoGruppoSupporto1,"
                Istruzione = Istruzione & "         SIDTipoGruppoSupporto2,"
                Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "')"
                Istruzione = Istruzione & "  from TipiGruppoSupporto2"
                Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                ' Only rows under the chosen first-level parent are listed.
                Istruzione = Istruzione & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                Istruzione = Istruzione & "    and SIDTipoGruppoSupporto2 = '" & GUID_SISTEMA.ToString() & "'"
                Cmd = New SqlCommand(Istruzione, Cn)
                Try
                    Dr = Cmd.ExecuteReader
                Catch e As Exception
                    MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Errore = True
                End Try
                If (Not Errore) Then
                    With Dr
                        If (.HasRows) Then
                            ' Only the first system row is read.
                            .Read()

                            PuntatoreNomeCampo = 0
                            SIDTipoGruppoSupporto2 = .GetGuid(PuntatoreNomeCampo)
                            PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                            DescrizioneTipoGruppoSupporto2 = .GetString(PuntatoreNomeCampo).Trim() & _
                                                             " (" & _
                                                             My.Resources.Predefinito & _
                                                             ")"
                            PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                            NoteTipoGruppoSupporto2 = .GetString(PuntatoreNomeCampo).Trim()
                            PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                            TipoProblema3AutorizzatoAssegnazione = .GetBoolean(PuntatoreNomeCampo)
                            PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                            TipoProblema3AutorizzatoChiusura = .GetBoolean(PuntatoreNomeCampo)
                            ' Both checks must pass. Otherwise the system row adds no item.
                            If (TipoProblema3AutorizzatoAssegnazione And TipoProblema3AutorizzatoChiusura) Then
                                OgggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                   SIDTipoGruppoSupporto2,
                                                                                   GUID_NULLO,
                                                                                   "",
                                                                                   DescrizioneTipoGruppoSupporto2,
                                                                                   "",
                                                                                   "",
                                                                                   NoteTipoGruppoSupporto2,
                                                                                   "")
                                Item = New ImageControls.ImageControlItem
                                Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                Item.Text = OgggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
                                Item.Tag = OgggettoGruppoSupporto
                                ImageComboTipiGruppoSupporto2.AddItem(Item)
                                ' A listed system row takes index 1.
                                ContaItems = ContaItems + 1
                                If (SIDTipoGruppoSupporto2Selezionato = SIDTipoGruppoSupporto2) Then
                                    ItemSelezionato = ContaItems
                                End If
                            End If
                        End If
                        .Close()
                    End With
                    Dr = Nothing

                    ' Same arguments again. The <> filter and the ordering are the only changes.
                    Istruzione = "select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2,"
                    Istruzione = Istruzione & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString() & "',"
                    Istruzione = Istruzione & "         '" & SIDTipoProblema1.ToString() & "',"
                    Istruzione = Istruzione & "         '" & SIDTipoProblema2.ToString() & "',"
                    Istruzione = Istruzione & "         '" & SIDTipoProblema3.ToString() & "',"
                    Istruzione = Istruzione & "         SIDTipoGruppoSupporto1,"
                    Istruzione = Istruzione & "         SIDTipoGruppoSupporto2,"
                    Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "'),"
                    Istruzione = Istruzione & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                    Istruzione = Istruzione & "         '" & SIDTipoProblema1.ToString() & "',"
                    Istruzione = Istruzione & "         '" & SIDTipoProblema2.ToString() & "',"
                    Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "',"
                    Istruzione = Istruzione & "         SIDTipoGruppoSupporto1,"
                    Istruzione = Istruzione & "         SIDTipoGruppoSupporto2,"
                    Istruzione = Istruzione & "         '" & GUID_NULLO.ToString() & "')"
                    Istruzione = Istruzione & "  from TipiGruppoSupporto2"
                    Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                    Istruzione = Istruzione & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                    ' The <> keeps the system row from appearing twice.
                    Istruzione = Istruzione & "    and SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString() & "'"
                    Istruzione = Istruzione & "  order by DescrizioneTipoGruppoSupporto2"
                    Cmd = New SqlCommand(Istruzione, Cn)
                    Try
                        Dr = Cmd.ExecuteReader
                    Catch e As Exception
                        MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Errore = True
                    End Try
                    If (Not Errore) Then
                        With Dr
                            If (.HasRows) Then
                                Do While (.Read())
                                    PuntatoreNomeCampo = 0
                                    SIDTipoGruppoSupporto2 = .GetGuid(PuntatoreNomeCampo)
                                    PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                    DescrizioneTipoGruppoSupporto2 = .GetString(PuntatoreNomeCampo).Trim()
                                    PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                    NoteTipoGruppoSupporto2 = .GetString(PuntatoreNomeCampo).Trim()
                                    PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                    TipoProblema3AutorizzatoAssegnazione = .GetBoolean(PuntatoreNomeCampo)
                                    PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                    TipoProblema3AutorizzatoChiusura = .GetBoolean(PuntatoreNomeCampo)
                                    If (TipoProblema3AutorizzatoAssegnazione And TipoProblema3AutorizzatoChiusura) Then
                                        OgggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                               SIDTipoGruppoSupporto2,
                                                                               GUID_NULLO,
                                                                               "",
                                                                               DescrizioneTipoGruppoSupporto2,
                                                                               "",
                                                                               "",
                                                                               NoteTipoGruppoSupporto2,
                                                                               "")
                                        Item = New ImageControls.ImageControlItem
                                        Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                        Item.Text = OgggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
                                        Item.Tag = OgggettoGruppoSupporto
                                        ImageComboTipiGruppoSupporto2.AddItem(Item)
                                        ' Sorted rows continue the count after the system row.
                                        ContaItems = ContaItems + 1
                                        If (SIDTipoGruppoSupporto2Selezionato = SIDTipoGruppoSupporto2) Then
                                            ItemSelezionato = ContaItems
                                        End If
                                    End If
                                Loop
                            End If
                            .Close()
                        End With
                        Dr = Nothing
                    End If
                End If
                Cn.Close()
            End If
        End If

        If (Errore) Then
            ImageComboTipiGruppoSupporto2.Enabled = False
            ImageComboGruppiSupporto.Enabled = False
            TextBoxNoteTipoGruppoSupporto2.Text = ""
            TextBoxNoteGruppoSupporto.Text = ""
            ButtonOK.Enabled = False
        Else
            ' The stored lock decides Enabled after each successful refill.
            ImageComboTipiGruppoSupporto2.Enabled = Not SwTipoGruppoSupporto2Bloccato
            If (ItemSelezionato <> -1) Then
                ImageComboTipiGruppoSupporto2.SelectedIndex = ItemSelezionato
            Else
                ImageComboTipiGruppoSupporto2.SelectedIndex = 0
            End If
        End If

        ' The calling handler ignores this result.
        Return Not Errore
    End Function

    ''' <summary>
    ''' This is the group list for a third-level problem type. It matches the other group loaders,
    ''' with both checks required for every group.
    ''' </summary>
    Public Function CaricaGruppiSupportoPerTipiProblema3(ByVal SIDTipoGruppoSupporto1 As Guid,
                                          ByVal SIDTipoGruppoSupporto2 As Guid) As Boolean
        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dr As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Istruzione As String = ""
        Dim SIDGruppoSupporto As Guid
        Dim DescrizioneGruppoSupporto As String = ""
        Dim NoteGruppoSupporto As String = ""
        Dim PuntatoreNomeCampo As Integer
        Dim Item As ImageControls.ImageControlItem
        Dim OgggettoGruppoSupporto As OggettoGruppoSupporto
        Dim OggettoGruppoSupportoPredefinito As OggettoGruppoSupporto
        Dim TipoProblema3AutorizzatoAssegnazione As Boolean = False
        Dim TipoProblema3AutorizzatoChiusura As Boolean = False

        ' Emptied first so that no group of an earlier pair remains.
        ImageComboGruppiSupporto.Items.Clear()
        ' A second-level id of GUID_NULLO means no query is run, and the list holds only "all
        ' below".
        If (SIDTipoGruppoSupporto2 = GUID_NULLO) Then
            SIDGruppoSupporto = GUID_NULLO
            OggettoGruppoSupportoPredefinito = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                         SIDTipoGruppoSupporto2,
                                                                         GUID_NULLO,
                                                                         "",
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                         "",
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            Item = New ImageControls.ImageControlItem
            Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
            Item.Text = OggettoGruppoSupportoPredefinito.DescrizioneGruppoSupporto
            Item.Tag = OggettoGruppoSupportoPredefinito
            ImageComboGruppiSupporto.AddItem(Item)
        Else
            OggettoGruppoSupportoPredefinito = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                         SIDTipoGruppoSupporto2,
                                                                         GUID_NULLO,
                                                                         "",
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                         "",
                                                                         "",
                                                                         My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            Item = New ImageControls.ImageControlItem
            Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
            Item.Text = OggettoGruppoSupportoPredefinito.DescrizioneGruppoSupporto
            Item.Tag = OggettoGruppoSupportoPredefinito
            ImageComboGruppiSupporto.AddItem(Item)

            ' Opened only when a second-level parent exists.
            Cn = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
            Try
                Cn.Open()
            Catch e As Exception
                Errore = True
                MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If (Not Errore) Then
                Istruzione = "select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto,"
                ' Assignment is checked with all three problem ids on the group's three ids.
                Istruzione = Istruzione & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString() & "',"
                Istruzione = Istruzione & "        '" & SIDTipoProblema1.ToString() & "',"
                Istruzione = Istruzione & "        '" & SIDTipoProblema2.ToString() & "',"
                Istruzione = Istruzione & "        '" & SIDTipoProblema3.ToString() & "',"
                Istruzione = Istruzione & "        SIDTipoGruppoSupporto1,"
                Istruzione = Istruzione & "        SIDTipoGruppoSupporto2,"
                Istruzione = Istruzione & "        SIDGruppoSupporto),"
                ' Closing is checked with problem types 1 and 2 and GUID_NULLO as the third.
                Istruzione = Istruzione & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                Istruzione = Istruzione & "        '" & SIDTipoProblema1.ToString() & "',"
                Istruzione = Istruzione & "        '" & SIDTipoProblema2.ToString() & "',"
                Istruzione = Istruzione & "        '" & GUID_NULLO.ToString() & "',"
                Istruzione = Istruzione & "        SIDTipoGruppoSupporto1,"
                Istruzione = Istruzione & "        SIDTipoGruppoSupporto2,"
                Istruzione = Istruzione & "        SIDGruppoSupporto)"
                Istruzione = Istruzione & "  from GruppiSupporto"
                Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                Istruzione = Istruzione & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                Istruzione = Istruzione & "    and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString() & "'"
                ' The first query looks only for the system group under the pair.
                Istruzione = Istruzione & "    and SIDGruppoSupporto = '" & GUID_SISTEMA.ToString() & "'"
                Cmd = New SqlCommand(Istruzione, Cn)
                Try
                    Dr = Cmd.ExecuteReader
                Catch e As Exception
                    MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Errore = True
                End Try
                If (Not Errore) Then
                    With Dr
                        If (.HasRows) Then
                            ' Only the first row matching the system group is read.
                            .Read()

                            PuntatoreNomeCampo = 0
                            SIDGruppoSupporto = .GetGuid(PuntatoreNomeCampo)
                            PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                            DescrizioneGruppoSupporto = .GetString(PuntatoreNomeCampo).Trim() & _
                                                        " (" & _
                                                        My.Resources.Predefinito & _
                                                        ")"
                            PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                            NoteGruppoSupporto = .GetString(PuntatoreNomeCampo).Trim()
                            PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                            TipoProblema3AutorizzatoAssegnazione = .GetBoolean(PuntatoreNomeCampo)
                            PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                            TipoProblema3AutorizzatoChiusura = .GetBoolean(PuntatoreNomeCampo)
                            ' Both checks must pass for the system group to be listed.
                            If (TipoProblema3AutorizzatoAssegnazione And TipoProblema3AutorizzatoChiusura) Then
                                OgggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                       SIDTipoGruppoSupporto2,
                                                                       SIDGruppoSupporto,
                                                                       "",
                                                                       "",
                                                                       DescrizioneGruppoSupporto,
                                                                       "",
                                                                       "",
                                                                       NoteGruppoSupporto)
                                Item = New ImageControls.ImageControlItem
                                Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                Item.Text = OgggettoGruppoSupporto.DescrizioneGruppoSupporto
                                Item.Tag = OgggettoGruppoSupporto
                                ImageComboGruppiSupporto.AddItem(Item)
                            End If
                        End If
                        .Close()
                    End With
                    Dr = Nothing

                    ' The second query lists the remaining groups, sorted by description.
                    Istruzione = "select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto,"
                    Istruzione = Istruzione & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString() & "',"
                    Istruzione = Istruzione & "        '" & SIDTipoProblema1.ToString() & "',"
                    Istruzione = Istruzione & "        '" & SIDTipoProblema2.ToString() & "',"
                    Istruzione = Istruzione & "        '" & SIDTipoProblema3.ToString() & "',"
                    Istruzione = Istruzione & "        SIDTipoGruppoSupporto1,"
                    Istruzione = Istruzione & "        SIDTipoGruppoSupporto2,"
                    Istruzione = Istruzione & "        SIDGruppoSupporto),"
                    Istruzione = Istruzione & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString() & "',"
                    Istruzione = Istruzione & "        '" & SIDTipoProblema1.ToString() & "',"
                    Istruzione = Istruzione & "        '" & SIDTipoProblema2.ToString() & "',"
                    Istruzione = Istruzione & "        '" & GUID_NULLO.ToString() & "',"
                    Istruzione = Istruzione & "        SIDTipoGruppoSupporto1,"
                    Istruzione = Istruzione & "        SIDTipoGruppoSupporto2,"
                    Istruzione = Istruzione & "        SIDGruppoSupporto)"
                    Istruzione = Istruzione & "  from GruppiSupporto"
                    Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                    Istruzione = Istruzione & "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                    Istruzione = Istruzione & "    and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString() & "'"
                    ' The <> keeps the system group from being listed twice.
                    Istruzione = Istruzione & "    and SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString() & "'"
                    Istruzione = Istruzione & "  order by DescrizioneGruppoSupporto"
                    Cmd = New SqlCommand(Istruzione, Cn)
                    Try
                        Dr = Cmd.ExecuteReader
                    Catch e As Exception
                        MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Errore = True
                    End Try
                    If (Not Errore) Then
                        With Dr
                            If (.HasRows) Then
                                Do While (.Read())
                                    PuntatoreNomeCampo = 0
                                    SIDGruppoSupporto = .GetGuid(PuntatoreNomeCampo)
                                    PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                    DescrizioneGruppoSupporto = .GetString(PuntatoreNomeCampo).Trim()
                                    PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                    NoteGruppoSupporto = .GetString(PuntatoreNomeCampo).Trim()
                                    PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                    TipoProblema3AutorizzatoAssegnazione = .GetBoolean(PuntatoreNomeCampo)
                                    PuntatoreNomeCampo = PuntatoreNomeCampo + 1
                                    TipoProblema3AutorizzatoChiusura = .GetBoolean(PuntatoreNomeCampo)
                                    ' Non-system groups must also pass both checks.
                                    If (TipoProblema3AutorizzatoAssegnazione And TipoProblema3AutorizzatoChiusura) Then
                                        OgggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                           SIDTipoGruppoSupporto2,
                                                                                           SIDGruppoSupporto,
                                                                                           "",
                                                                                           "",
                                                                                           DescrizioneGruppoSupporto,
                                                                                           "",
                                                                                           "",
                                                                                           NoteGruppoSupporto)
                                        Item = New ImageControls.ImageControlItem
                                        Item.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                        Item.Text = OgggettoGruppoSupporto.DescrizioneGruppoSupporto
                                        Item.Tag = OgggettoGruppoSupporto
                                        ImageComboGruppiSupporto.AddItem(Item)
                                    End If
                                Loop
                            End If
                            .Close()
                        End With
                        Dr = Nothing
                    End If
                End If
                ' Closed after both queries, or after the first failure.
                Cn.Close()
            End If
        End If

        If (Errore) Then
            ' Disabled on error, while the items added before the failure remain in the list.
            ImageComboGruppiSupporto.Enabled = False
            TextBoxNoteGruppoSupporto.Text = ""
            ButtonOK.Enabled = False
        Else
            ' This always selects index 0, the "all below" entry, and then re-enables the group
            ' combo and OK.
            ImageComboGruppiSupporto.SelectedIndex = 0
            ImageComboGruppiSupporto.Enabled = True
            ButtonOK.Enabled = True
        End If

        Return Not Errore
    End Function

    Private Sub ImageComboTipiGruppoSupporto1_Load(sender As Object, e As EventArgs) Handles ImageComboTipiGruppoSupporto1.Load

    End Sub

    ''' <summary>
    ''' This shows the first-level notes and rebuilds the second-level list, and through it the
    ''' group list, for the selected first-level id. It uses the loader for the current problem
    ''' level. Every item in this combo must carry an OggettoGruppoSupporto in its Tag, or the cast
    ''' fails.
    ''' </summary>
    Private Sub ImageComboTipiGruppoSupporto1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiGruppoSupporto1.SelectedIndexChanged
        Dim OgggettoGruppoSupporto As OggettoGruppoSupporto

        ' This needs a selected item. The loaders set only indexes 0 or higher, so the Tag read
        ' here belongs to the newly selected first-level item.
        OgggettoGruppoSupporto = DirectCast(ImageComboTipiGruppoSupporto1.SelectedItem.Tag, OggettoGruppoSupporto)
        ' For the leading entry, the notes equal its description text, so the box repeats that
        ' text.
        TextBoxNoteTipoGruppoSupporto1.Text = OgggettoGruppoSupporto.NoteTipoGruppoSupporto1
        ' Same level test, in the same order, as in ShowDialogConDati and ButtonOK_Click.
        If (SIDTipoProblema2 = GUID_NULLO) Then
            ' Only the first-level id from the Tag is passed. The second-level loader builds its
            ' own Tags from that id.
            CaricaTipiGruppoSupporto2PerTipiProblema1(OgggettoGruppoSupporto.SIDTipoGruppoSupporto1)
        ElseIf (SIDTipoProblema3 = GUID_NULLO) Then
            CaricaTipiGruppoSupporto2PerTipiProblema2(OgggettoGruppoSupporto.SIDTipoGruppoSupporto1)
        Else
            CaricaTipiGruppoSupporto2PerTipiProblema3(OgggettoGruppoSupporto.SIDTipoGruppoSupporto1)
        End If
    End Sub

    Private Sub ImageComboTipiGruppoSupporto2_Load(sender As Object, e As EventArgs) Handles ImageComboTipiGruppoSupporto2.Load

    End Sub

    ''' <summary>
    ''' This shows the second-level notes and rebuilds the group list for the pair of ids in the
    ''' selected item's Tag. That is why second-level items keep their parent's first-level id.
    ''' </summary>
    Private Sub ImageComboTipiGruppoSupporto2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiGruppoSupporto2.SelectedIndexChanged
        Dim OgggettoGruppoSupporto As OggettoGruppoSupporto

        ' A second-level Tag holds both its parent's first-level id and its own second-level id.
        OgggettoGruppoSupporto = DirectCast(ImageComboTipiGruppoSupporto2.SelectedItem.Tag, OggettoGruppoSupporto)
        TextBoxNoteTipoGruppoSupporto2.Text = OgggettoGruppoSupporto.NoteTipoGruppoSupporto2
        ' The level test again picks the group loader that matches the lists already built.
        If (SIDTipoProblema2 = GUID_NULLO) Then
            CaricaGruppiSupportoPerTipiProblema1(OgggettoGruppoSupporto.SIDTipoGruppoSupporto1,
                                  OgggettoGruppoSupporto.SIDTipoGruppoSupporto2)
        ElseIf (SIDTipoProblema3 = GUID_NULLO) Then
            CaricaGruppiSupportoPerTipiProblema2(OgggettoGruppoSupporto.SIDTipoGruppoSupporto1,
                                  OgggettoGruppoSupporto.SIDTipoGruppoSupporto2)
        Else
            CaricaGruppiSupportoPerTipiProblema3(OgggettoGruppoSupporto.SIDTipoGruppoSupporto1,
                                  OgggettoGruppoSupporto.SIDTipoGruppoSupporto2)
        End If
    End Sub

    Private Sub ImageComboGruppiSupporto_Load(sender As Object, e As EventArgs) Handles ImageComboGruppiSupporto.Load

    End Sub

    ''' <summary>
    ''' This only updates the note box. ButtonOK_Click reads the selected item again when saving.
    ''' </summary>
    Private Sub ImageComboGruppiSupporto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboGruppiSupporto.SelectedIndexChanged
        Dim OgggettoGruppoSupporto As OggettoGruppoSupporto

        ' For the "all below" entry, the note box shows that same text, because it was also passed
        ' as the notes.
        OgggettoGruppoSupporto = DirectCast(ImageComboGruppiSupporto.SelectedItem.Tag, OggettoGruppoSupporto)
        TextBoxNoteGruppoSupporto.Text = OgggettoGruppoSupporto.NoteGruppoSupporto
    End Sub
End Class
