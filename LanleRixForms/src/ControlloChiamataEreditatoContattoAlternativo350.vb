' A user control that shows and edits five free-text fields for a call's alternative contact:
' name, phone, e-mail, address and notes. The caller fills it through CaricaDati, which
' initialises the inherited connection settings, writes the fields and then renders.
' RenderizzaControllo sets the fields read-only or editable according to the call status. The
' inherited SwControlloInCaricamento_inherited flag is shared by the loader, the renderer and the
' TextChanged handlers. While the flag is set, programmatic writes do not report a change, so only
' user edits reach EseguiEventoClasseBaseValoriModificati. The read-only properties hand the
' current field text back to the caller.
Imports LanleRix.StoredProcedures

Public Class ControlloChiamataEreditatoContattoAlternativo350
    '26/04/2011
    Inherits _ControlloChiamataGenerico   ' estende la classe _ControlloChiamataGenerico 

#Region "Metodi tpici e proprietà ereditate dei Controlli Chiamata"

    ''' <summary>
    ''' Entry point for loading a call. The connection settings go to the base class before anything
    ''' else, and the status is stored before rendering so that RenderizzaControllo can choose the
    ''' read-only state.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, _
                                ByVal NomeDatabase As String, _
                                ByVal ConnectionTimeOut As Short, _
                                ByVal StatusChiamata As StoredProcedures.StatusChiamata, _
                                                 ByVal NomeContattoAlternativo As String, _
                                                 ByVal TelefonoContattoAlternativo As String, _
                                                 ByVal eMailContattoAlternativo As String, _
                                                 ByVal IndirizzoContattoAlternativo As String, _
                                                 ByVal NoteContattoAlternativo As String)

        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        StatusChiamata_inherited = StatusChiamata

        ' Raising the loading flag before writing the text boxes stops their TextChanged handlers
        ' from reporting these programmatic values as user modifications.
        SwControlloInCaricamento_inherited = True

        Me.TextBoxNomeContattoAlternativo.Text = NomeContattoAlternativo
        Me.TextBoxTelefonoContattoAlternativo.Text = TelefonoContattoAlternativo
        Me.TextBoxEMailContattoAlternativo.Text = eMailContattoAlternativo
        Me.TextBoxIndirizzoContattoAlternativo.Text = IndirizzoContattoAlternativo
        Me.TextBoxNoteContattoAlternativo.Text = NoteContattoAlternativo

        ' When the control is visible, RenderizzaControllo itself raises and clears the loading
        ' flag, so the flag is already False when it returns. The next line also covers the hidden
        ' case, where rendering leaves the flag untouched.
        RenderizzaControllo()

        SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Called when the call's status changes after loading. The update flag is set before
    ''' rendering, so the read-only state is recomputed even if an earlier render had cleared that
    ''' flag.
    ''' </summary>
    Public Overrides Sub CaricaDatiStatoChiamataModificato(ByVal NuovoStatoChiamata As LanleRix.StoredProcedures.StatusChiamata)

        MyBase.CaricaDatiStatoChiamataModificato(NuovoStatoChiamata)

        StatusChiamata_inherited = NuovoStatoChiamata
        SwControlloDaAggiornare_inherited = True
        RenderizzaControllo()

    End Sub


#End Region

#Region "Metodi specifici di questo Controllo Chiamata"

    Private Sub ControlloChiamataEreditatoContattoAlternativo350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Labels get their localised captions on every load, before the visual setup below.
        GlobalizzaControlli()

        Me.LabelDescrizioneNomeContattoAlternativo.BackColor = Color.Transparent
        Me.LabelDescrizioneTelefonoContattoAlternativo.BackColor = Color.Transparent
        Me.LabelDescrizioneEMailContattoAlternativo.BackColor = Color.Transparent
        Me.LabelDescrizioneIndirizzoContattoAlternativo.BackColor = Color.Transparent
        Me.LabelDescrizioneNoteContattoAlternativo.BackColor = Color.Transparent

        ' Tab order follows the on-screen sequence: name 0, phone 1, e-mail 2, address 3, notes 4.
        Dim NumTabIndex As Integer = 0

        TextBoxNomeContattoAlternativo.TabIndex = NumTabIndex
        NumTabIndex += 1
        TextBoxTelefonoContattoAlternativo.TabIndex = NumTabIndex
        NumTabIndex += 1
        TextBoxEMailContattoAlternativo.TabIndex = NumTabIndex
        NumTabIndex += 1
        TextBoxIndirizzoContattoAlternativo.TabIndex = NumTabIndex
        NumTabIndex += 1
        TextBoxNoteContattoAlternativo.TabIndex = NumTabIndex

    End Sub

    ''' <summary>
    ''' Public, so the captions can be refreshed from outside the Load handler.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        LabelDescrizioneNomeContattoAlternativo.Text = My.Resources.Nome_contatto_alternativo
        LabelDescrizioneTelefonoContattoAlternativo.Text = My.Resources.Telefono_contatto_alternativo
        LabelDescrizioneEMailContattoAlternativo.Text = My.Resources.eMail_contatto_alternativo
        LabelDescrizioneIndirizzoContattoAlternativo.Text = My.Resources.Indirizzo_contatto_alternativo
        LabelDescrizioneNoteContattoAlternativo.Text = My.Resources.Note_contatto_alternativo

    End Sub

    ''' <summary>
    ''' Does nothing while the control is hidden. If it is not initialised, a warning label is shown
    ''' instead. Field states change only when SwControlloDaAggiornare_inherited is set, and that
    ''' flag is cleared afterwards so repeated renders skip the work.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()

        MyBase.RenderizzaControllo()

        If SwControlloVisibile_inherited Then

            SwControlloInCaricamento_inherited = True

            If Not SwControlloInizializzato_inherited Then

                LabelControlloNonInizializzato.Visible = True

            Else

                LabelControlloNonInizializzato.Visible = False

                If SwControlloDaAggiornare_inherited Then

                    If SwDebug_inherited Then MsgBox("Render! " & Me.Name)
                    ' Select Case runs only the first matching Case. INDEFINITO appears in both
                    ' lists, so it always falls into the read-only branch. For example,
                    ' APERTA_SOSPESA makes all five boxes editable, while CHIUSA locks them. A
                    ' status that is not listed changes nothing, but the update flag is still
                    ' cleared.
                    Select Case StatusChiamata_inherited

                        Case LanleRix.StoredProcedures.StatusChiamata.APERTA_ASSEGNATA, _
                             LanleRix.StoredProcedures.StatusChiamata.INDEFINITO, _
                             LanleRix.StoredProcedures.StatusChiamata.INDEFINITO, _
                             LanleRix.StoredProcedures.StatusChiamata.CHIUSA, _
                             LanleRix.StoredProcedures.StatusChiamata.CHIUSA, _
                             LanleRix.StoredProcedures.StatusChiamata.INDEFINITO, _
                             LanleRix.StoredProcedures.StatusChiamata.INDEFINITO, _
                             LanleRix.StoredProcedures.StatusChiamata.INDEFINITO

                            TextBoxNomeContattoAlternativo.ReadOnly = True

                            TextBoxTelefonoContattoAlternativo.ReadOnly = True

                            TextBoxEMailContattoAlternativo.ReadOnly = True

                            TextBoxIndirizzoContattoAlternativo.ReadOnly = True

                            TextBoxNoteContattoAlternativo.ReadOnly = True

                        Case LanleRix.StoredProcedures.StatusChiamata.APERTA_SOSPESA, _
                             LanleRix.StoredProcedures.StatusChiamata.APERTA_SOSPESA, _
                             LanleRix.StoredProcedures.StatusChiamata.INDEFINITO

                            TextBoxNomeContattoAlternativo.ReadOnly = False
                            TextBoxTelefonoContattoAlternativo.ReadOnly = False
                            TextBoxEMailContattoAlternativo.ReadOnly = False
                            TextBoxIndirizzoContattoAlternativo.ReadOnly = False
                            TextBoxNoteContattoAlternativo.ReadOnly = False

                    End Select

                    ' Cleared even when no Case matched, so an unlisted status does not force a
                    ' re-render each time.
                    SwControlloDaAggiornare_inherited = False

                End If

            End If

            ' Lowered here because the Select branches change ReadOnly while the flag is up.
            SwControlloInCaricamento_inherited = False

        End If

    End Sub

    ''' <summary>
    ''' The five TextChanged handlers share one pattern: outside a load or render, any edit signals
    ''' the base class that values were modified.
    ''' </summary>
    Private Sub TextBoxNomeContattoAlternativo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNomeContattoAlternativo.TextChanged

        If Not SwControlloInCaricamento_inherited Then
            EseguiEventoClasseBaseValoriModificati()
        End If

    End Sub

    Private Sub TextBoxTelefonoContattoAlternativo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoContattoAlternativo.TextChanged

        If Not SwControlloInCaricamento_inherited Then
            EseguiEventoClasseBaseValoriModificati()
        End If

    End Sub

    Private Sub TextBoxEMailContattoAlternativo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxEMailContattoAlternativo.TextChanged

        If Not SwControlloInCaricamento_inherited Then
            EseguiEventoClasseBaseValoriModificati()
        End If

    End Sub

    Private Sub TextBoxIndirizzoContattoAlternativo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoContattoAlternativo.TextChanged

        If Not SwControlloInCaricamento_inherited Then
            EseguiEventoClasseBaseValoriModificati()
        End If

    End Sub

    Private Sub TextBoxNoteContattoAlternativo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteContattoAlternativo.TextChanged

        If Not SwControlloInCaricamento_inherited Then
            EseguiEventoClasseBaseValoriModificati()
        End If

    End Sub


#End Region

#Region " Proprietà del Controllo Chiamata "

    ''' <summary>
    ''' The five properties read the live text, so they return user edits, not only the values
    ''' passed to CaricaDati.
    ''' </summary>
    Public ReadOnly Property NomeContattoAlternativo() As String
        Get
            Return TextBoxNomeContattoAlternativo.Text
        End Get
    End Property
    Public ReadOnly Property TelefonoContattoAlternativo() As String
        Get
            Return TextBoxTelefonoContattoAlternativo.Text
        End Get
    End Property
    Public ReadOnly Property eMailContattoAlternativo() As String
        Get
            Return TextBoxEMailContattoAlternativo.Text
        End Get
    End Property
    Public ReadOnly Property IndirizzoContattoAlternativo() As String
        Get
            Return TextBoxIndirizzoContattoAlternativo.Text
        End Get
    End Property
    Public ReadOnly Property NoteContattoAlternativo() As String
        Get
            Return TextBoxNoteContattoAlternativo.Text
        End Get
    End Property
#End Region

End Class
