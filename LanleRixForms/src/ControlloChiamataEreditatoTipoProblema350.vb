' Shows and edits the problem part of a call inside a WinForms user control built on
' _ControlloChiamataGenerico: problem type, object of the call, opening date and operator, title
' and notes. CaricaDati saves the call's identity in inherited fields, loads the two child
' controls, fills the labels and text boxes and then calls RenderizzaControllo.
' RenderizzaControllo redraws the children only when the control is visible, initialized and
' marked for update, and then locks or unlocks the editors according to the call status. The
' SwControlloInCaricamento_inherited flag is shared by all these methods so that change events
' raised during loading are not passed on. The read-only properties at the end read the current
' values straight from the child controls and text boxes.
Option Explicit On
Option Strict Off

Imports LanleRix.StoredProcedures


Public Class ControlloChiamataEreditatoTipoProblema350

    Inherits _ControlloChiamataGenerico



#Region "Funzioni e subroutine esposte"

    ''' <summary>
    ''' Entry point for filling the control. It must run before the selection properties return
    ''' meaningful values. The three SIDTipoProblema values go to both child controls, so the object
    ''' control and the problem-type selector start from the same classification.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, _
                               ByVal NomeDatabase As String, _
                               ByVal ConnectionTimeOut As Short, _
                               ByVal SIDOrganizzazione As System.Guid, _
                               ByVal SIDTipoChiamata As System.Guid, _
                               ByVal AnnoRiferimento As Short, _
                               ByVal NumeroChiamata As Integer, _
                               ByVal StatusChiamata As StatusChiamata, _
                               ByVal DataApertura As Date, _
                               ByVal LoginOperatoreApertura As String, _
                               ByVal TipoOggettoChiamata As TipoOggettoChiamata, _
                               ByVal SIDOggetto As System.Guid, _
                               ByVal SIDTipoProblema1 As System.Guid, _
                               ByVal SIDTipoProblema2 As System.Guid, _
                               ByVal SIDTipoProblema3 As System.Guid, _
                               ByVal TitoloProblema As String, _
                               ByVal NoteProblema As String)


        ' Raised first so that the TextChanged and ValoriModificati handlers below ignore the text
        ' and selections assigned during loading. Without it, loading would raise ValoriModificati
        ' to the base class as if the user had edited.
        SwControlloInCaricamento_inherited = True

        ' Runs before the identity fields are set and before the child controls are loaded, using
        ' the same server, database and timeout that are passed on to both children.
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' Sets the inherited field directly, not the overridden property, so it marks this control
        ' as needing redraw without touching ControlloOggettoChiamata.
        SwControlloDaAggiornare_inherited = True

        Me.SIDOrganizzazione_inherited = SIDOrganizzazione
        Me.SIDTipoChiamata_inherited = SIDTipoChiamata
        Me.AnnoRiferimento_inherited = AnnoRiferimento
        Me.NumeroChiamata_inherited = NumeroChiamata
        Me.StatusChiamata_inherited = StatusChiamata

        ControlloOggettoChiamata.CaricaDati(NomeServer, _
                                            NomeDatabase, _
                                            ConnectionTimeOut, _
                                            SIDOrganizzazione, _
                                            SIDTipoChiamata, _
                                            AnnoRiferimento, _
                                            NumeroChiamata, _
                                            StatusChiamata, _
                                            SIDTipoProblema1, _
                                            SIDTipoProblema2, _
                                            SIDTipoProblema3, _
                                            TipoOggettoChiamata, _
                                            SIDOggetto)

        ' The selector is loaded as ENABLED here. ConfiguraControlloSelezioneTipoProblema, which
        ' runs during rendering, then sets the final mode from the status.
        ControlloSelezioneTipoProblema.CaricaDatiConTipoChiamata(TipoConfigurazioneControllo.ENABLED, _
                                                                 True, _
                                                                 True, _
                                                                 True, _
                                                                 False, _
                                                                 NomeServer, _
                                                                 NomeDatabase, _
                                                                 ConnectionTimeOut, _
                                                                 SIDOrganizzazione, _
                                                                 SIDTipoChiamata, _
                                                                 SIDTipoProblema1, _
                                                                 SIDTipoProblema2, _
                                                                 SIDTipoProblema3)




        ' Uses the long date-time format string held by the base class.
        LabelDataApertura.Text = Format(DataApertura, FormatoDataOraLunga_inherited)
        LabelLoginOperatoreApertura.Text = LoginOperatoreApertura
        TextBoxTitoloProblema.Text = TitoloProblema
        TextBoxNoteProblema.Text = NoteProblema

        ' Renders only if the control is visible. The flag is cleared again just below because
        ' RenderizzaControllo resets it only inside its visible branch.
        RenderizzaControllo()

        SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' The base rendering runs first. A redraw happens only when visible, initialized and marked
    ''' for update. The update flag is then cleared, so a second call does nothing until it is set
    ''' again.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()

        MyBase.RenderizzaControllo()

        If SwControlloVisibile_inherited Then

            ' Set during rendering so that child events raised by Renderizza and
            ' RenderizzaControllo do not reach the change handlers.
            SwControlloInCaricamento_inherited = True


            If SwControlloInizializzato_inherited = False Then

                ' Not initialized: only the warning label is shown and the children are left
                ' unrendered.
                LabelControlloNonInizializzato.Visible = True


            Else

                LabelControlloNonInizializzato.Visible = False

                If SwControlloDaAggiornare_inherited Then

                    If SwDebug_inherited Then MsgBox("Render! " & Me.Name)


                    ControlloSelezioneTipoProblema.Renderizza()

                    ControlloOggettoChiamata.RenderizzaControllo()
                    ' Cleared after both children render and before the configuration steps, which
                    ' depend only on StatusChiamata_inherited.
                    SwControlloDaAggiornare_inherited = False

                    ' Read-only mode is applied after the child has rendered, so it takes effect
                    ' in the displayed state.
                    ConfiguraControlloSelezioneTipoProblema()
                    ConfiguraTextBox()

                End If

            End If

            SwControlloInCaricamento_inherited = False


        End If


    End Sub

    ''' <summary>
    ''' Setting visibility also sets it on ControlloOggettoChiamata, so the two stay in step. The
    ''' problem-type selector is not updated here.
    ''' </summary>
    Public Overrides Property SwControlloVisibile() As Boolean
        'overrides: permette di ridefinire una property/funzione/subroutine della classe base

        Get

            Return MyBase.SwControlloVisibile

        End Get
        Set(ByVal Value As Boolean)

            MyBase.SwControlloVisibile = Value
            ControlloOggettoChiamata.SwControlloVisibile = Value


        End Set
    End Property


    ''' <summary>
    ''' Setting the update flag through the property also marks ControlloOggettoChiamata for redraw.
    ''' </summary>
    Public Overrides Property SwControlloDaAggiornare() As Boolean
        'overrides: permette di ridefinire una property/funzione/subroutine della classe base

        Get

            Return MyBase.SwControlloDaAggiornare

        End Get
        Set(ByVal Value As Boolean)

            MyBase.SwControlloDaAggiornare = Value
            ControlloOggettoChiamata.SwControlloDaAggiornare = Value

        End Set
    End Property

#End Region


#Region "Configurazioni controlli"


    ''' <summary>
    ''' Maps the call status to the selector's mode. Aperta, APERTA_SOSPESA, APERTA_ASSEGNATA,
    ''' APERTA_ASSEGNATA_IN_LAVORAZIONE and INDEFINITO give READ_ONLY. Any other value falls to Case
    ''' Else and gives ENABLED. For example, APERTA_ASSEGNATA locks the selector, while a status
    ''' outside this list leaves it editable.
    ''' </summary>
    Private Sub ConfiguraControlloSelezioneTipoProblema()

        Select Case Me.StatusChiamata_inherited

            Case StatusChiamata.Aperta, _
                 StatusChiamata.APERTA_SOSPESA, _
                 StatusChiamata.APERTA_SOSPESA, _
                 StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE, _
                 StatusChiamata.APERTA_SOSPESA, _
                 StatusChiamata.APERTA_ASSEGNATA, _
                 StatusChiamata.APERTA_ASSEGNATA, _
                 StatusChiamata.APERTA_ASSEGNATA, _
                 StatusChiamata.APERTA_ASSEGNATA, _
                 StatusChiamata.INDEFINITO, _
                 StatusChiamata.APERTA_SOSPESA, _
                 StatusChiamata.APERTA_SOSPESA, _
                 StatusChiamata.APERTA_SOSPESA

                ControlloSelezioneTipoProblema.TipoConfigurazione = TipoConfigurazioneControllo.READ_ONLY

            Case Else

                ControlloSelezioneTipoProblema.TipoConfigurazione = TipoConfigurazioneControllo.ENABLED

        End Select


    End Sub


    ''' <summary>
    ''' Uses the same status list as ConfiguraControlloSelezioneTipoProblema, so the title and notes
    ''' boxes are locked exactly when the selector is read-only. Both methods must be changed
    ''' together to keep them consistent.
    ''' </summary>
    Private Sub ConfiguraTextBox()

        Select Case Me.StatusChiamata_inherited

            Case StatusChiamata.Aperta, _
                 StatusChiamata.APERTA_SOSPESA, _
                 StatusChiamata.APERTA_SOSPESA, _
                 StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE, _
                 StatusChiamata.APERTA_SOSPESA, _
                 StatusChiamata.APERTA_ASSEGNATA, _
                 StatusChiamata.APERTA_ASSEGNATA, _
                 StatusChiamata.APERTA_ASSEGNATA, _
                 StatusChiamata.APERTA_ASSEGNATA, _
                 StatusChiamata.INDEFINITO, _
                 StatusChiamata.APERTA_SOSPESA, _
                 StatusChiamata.APERTA_SOSPESA, _
                 StatusChiamata.APERTA_SOSPESA

                TextBoxTitoloProblema.ReadOnly = True
                TextBoxNoteProblema.ReadOnly = True

            Case Else

                TextBoxTitoloProblema.ReadOnly = False
                TextBoxNoteProblema.ReadOnly = False

        End Select


    End Sub

#End Region


#Region "Funzionalità controllo"

    ''' <summary>
    ''' Runs when the control loads. It sets localized captions, makes the caption labels
    ''' transparent and fixes the tab order.
    ''' </summary>
    Private Sub ControlloChiamataEreditatoTipoProblema350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load


        Dim cont As Integer = 0


        GlobalizzaControlli()

        LabelDescrizioneDataApertura.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneOggetto.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneTipoProblema.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneTitoloProblema.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneNoteProblema.BackColor = System.Drawing.Color.Transparent

        cont = 0
        ' Tab order runs selector 0, object control 1, title 2, notes 3. The counter advances
        ' after each assignment, so the last control gets 3 without a further increment.
        Me.ControlloSelezioneTipoProblema.TabIndex = cont : cont = cont + 1
        Me.ControlloOggettoChiamata.TabIndex = cont : cont = cont + 1
        Me.TextBoxTitoloProblema.TabIndex = cont : cont = cont + 1
        Me.TextBoxNoteProblema.TabIndex = cont


    End Sub


#End Region

#Region "Globalizzazione"
    ''' <summary>
    ''' Public so that captions can be refreshed again after loading. It writes the five caption
    ''' labels from the project's localized resources.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        LabelDescrizioneDataApertura.Text = My.Resources.Data_apertura
        LabelDescrizioneTipoProblema.Text = My.Resources.Tipo_di_problema
        LabelDescrizioneOggetto.Text = My.Resources.Oggetto
        LabelDescrizioneTitoloProblema.Text = My.Resources.Titolo
        LabelDescrizioneNoteProblema.Text = My.Resources.Note

    End Sub

#End Region


    ''' <summary>
    ''' Comes from the object control, so it reflects any change made after CaricaDati, not the
    ''' value passed in.
    ''' </summary>
    Public ReadOnly Property TipoOggettoSelezionato() As TipoOggettoChiamata
        Get
            Return ControlloOggettoChiamata.TipoOggettoSelezionato
        End Get

    End Property

    Public ReadOnly Property SIDOggettoSelezionato() As System.Guid
        Get
            Return ControlloOggettoChiamata.SIDOggettoSelezionato
        End Get

    End Property


    ''' <summary>
    ''' Read live from the selector. The three levels are read separately, and the values reflect
    ''' whatever the selector holds at the moment of the call.
    ''' </summary>
    Public ReadOnly Property SIDTipoProblema1Selezionato() As System.Guid
        Get
            Return ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato
        End Get

    End Property

    Public ReadOnly Property SIDTipoProblema2Selezionato() As System.Guid
        Get
            Return ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato
        End Get

    End Property

    Public ReadOnly Property SIDTipoProblema3Selezionato() As System.Guid
        Get
            Return ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato
        End Get

    End Property

    ''' <summary>
    ''' Returns the text box contents as currently edited, not the value given to CaricaDati.
    ''' </summary>
    Public ReadOnly Property TitoloProblema() As String
        Get
            Return TextBoxTitoloProblema.Text
        End Get

    End Property

    Public ReadOnly Property NoteProblema() As String
        Get
            Return TextBoxNoteProblema.Text
        End Get

    End Property

#Region "Gestione eventi"

    Private Sub ControlloSelezioneTipoProblema_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlloSelezioneTipoProblema.Load

    End Sub

    ''' <summary>
    ''' User changes only. The base class is first told the new type with its three levels. The
    ''' object control is then reloaded for that type, and only after that is the general
    ''' modification event raised, so listeners see the updated object control.
    ''' </summary>
    Private Sub ControlloSelezioneTipoProblema_ValoriModificati() Handles ControlloSelezioneTipoProblema.ValoriModificati

        If Not SwControlloInCaricamento_inherited Then

            Me.EseguiEventoClasseBaseCambiaTipoProblema(ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato, _
                                                        ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato, _
                                                        ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato)

            ' These properties read the same selector values passed to the base event just above,
            ' so both receive an identical triple.
            ControlloOggettoChiamata.CaricaDatiTipoProblemaModificato(SIDTipoProblema1Selezionato, SIDTipoProblema2Selezionato, SIDTipoProblema3Selezionato)


            EseguiEventoClasseBaseValoriModificati()

        End If

    End Sub


    ''' <summary>
    ''' Any edit to the title outside loading is reported as a modification through the base class.
    ''' </summary>
    Private Sub TextBoxTitoloProblema_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTitoloProblema.TextChanged

        If Not SwControlloInCaricamento_inherited Then

            EseguiEventoClasseBaseValoriModificati()

        End If

    End Sub

    Private Sub TextBoxNoteProblema_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteProblema.TextChanged

        If Not SwControlloInCaricamento_inherited Then

            EseguiEventoClasseBaseValoriModificati()

        End If

    End Sub

    Private Sub ControlloOggettoChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlloOggettoChiamata.Load
    End Sub

    ''' <summary>
    ''' Passes changes in the object control on to the base class, except while loading or
    ''' rendering.
    ''' </summary>
    Private Sub ControlloOggettoChiamata_ValoriModificati() Handles ControlloOggettoChiamata.ValoriModificati

        If Not SwControlloInCaricamento_inherited Then

            EseguiEventoClasseBaseValoriModificati()


        End If

    End Sub

#End Region


End Class
