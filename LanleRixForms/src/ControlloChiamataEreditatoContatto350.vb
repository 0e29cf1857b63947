' Shows and edits the contact attached to a call, which is either a workstation identified by a
' Guid or an alternative contact made of free-text name, phone, e-mail, address and notes.
' CaricaDati must be called first: it initialises the base control, stores the call keys and
' contact values, marks the control dirty and renders it. RenderizzaControllo reloads the icon and
' label for the selected contact type only when the control is visible, initialised and dirty,
' then sets the browse button from the call status. The browse button lets the user pick a new
' contact through a chain of dialogs, and the read-only properties hand the current selection back
' to the hosting code.
Imports LanleRix.StoredProcedures

Public Class ControlloChiamataEreditatoContatto350
    Inherits LanleRix.Forms._ControlloChiamataGenerico

    Private STRINGA_DESCRIZIONE_CONTATTO_ALTERNATIVO As String = "[ " & My.Resources.Contatto_alternativo.ToUpper & " ]"


    ''' <summary>
    ''' Decides which of the fields below are meaningful: POSTAZIONE uses
    ''' SIDPostazioneContattoSelezionato_internal, CONTATTO_ALTERNATIVO uses the name, phone,
    ''' e-mail, address and notes strings, and NESSUNO uses none of them.
    ''' </summary>
    Private TipoContattoSelezionato_internal As TipoContattoChiamata
    ''' <summary>
    ''' Stays GUID_NULLO until a workstation is loaded or picked; the workstation search dialog also
    ''' returns GUID_NULLO when nothing was chosen.
    ''' </summary>
    Private SIDPostazioneContattoSelezionato_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' The alternative-contact strings start empty, so an alternative contact with no name is shown
    ''' as just the bracketed heading followed by a space.
    ''' </summary>
    Private NomeContattoAlternativo_internal As String = ""
    Private TelefonoContattoAlternativo_internal As String = ""
    Private EMailContattoAlternativo_internal As String = ""
    Private IndirizzoContattoAlternativo_internal As String = ""
    Private NoteContattoAlternativo_internal As String = ""


#Region "Inizializzazione"
    ''' <summary>
    ''' Entry point that binds the control to one call; the other members read the state stored
    ''' here, and the values are kept as given with no check that the filled fields match the
    ''' contact type.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, _
                  ByVal SIDOrganizzazione As Guid, _
                  ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal StatusChiamata As StatusChiamata, _
                  ByVal TipoContattoChiamata As TipoContattoChiamata, ByVal SIDPostazioneContatto As Guid, ByVal NomeContattoAlternativo As String, ByVal TelefonoContattoAlternativo As String, _
                          ByVal eMailContattoAlternativo As String, ByVal IndirizzoContattoAlternativo As String, ByVal NoteContattoAlternativo As String)

        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' Raised before RenderizzaControllo so the first render takes the dirty branch and loads
        ' the contact; without it the render would only toggle the not-initialised label.
        SwControlloDaAggiornare_inherited = True

        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDTipoChiamata_inherited = SIDTipoChiamata
        AnnoRiferimento_inherited = AnnoRiferimento
        NumeroChiamata_inherited = NumeroChiamata
        StatusChiamata_inherited = StatusChiamata

        TipoContattoSelezionato_internal = TipoContattoChiamata
        SIDPostazioneContattoSelezionato_internal = SIDPostazioneContatto
        NomeContattoAlternativo_internal = NomeContattoAlternativo
        TelefonoContattoAlternativo_internal = TelefonoContattoAlternativo
        EMailContattoAlternativo_internal = eMailContattoAlternativo
        IndirizzoContattoAlternativo_internal = IndirizzoContattoAlternativo
        NoteContattoAlternativo_internal = NoteContattoAlternativo
        RenderizzaControllo()


    End Sub

    ''' <summary>
    ''' Stores the new status and renders again; ConfiguraBottoniOggetto runs only inside the dirty
    ''' branch of RenderizzaControllo, so the browse button follows the new status only if the dirty
    ''' flag is set at that point, which this method does not do itself.
    ''' </summary>
    Public Overrides Sub CaricaDatiStatoChiamataModificato(ByVal NuovoStatoChiamata As StatusChiamata)
        MyBase.CaricaDatiStatoChiamataModificato(NuovoStatoChiamata)

        StatusChiamata_inherited = NuovoStatoChiamata

        RenderizzaControllo()

    End Sub

#End Region


#Region "Eventi in arrivo interni al controllo"
    Private Sub ControlloChiamataEreditatoOggetto350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim IndiceTab As Integer = 0

        GlobalizzaControlli()

        IndiceTab = 0

        ' Browse gets tab index 0 and show gets 1, so keyboard focus moves from picking a contact
        ' to viewing it.
        ButtonSfogliaContatto.TabIndex = IndiceTab : IndiceTab += 1
        ButtonMostraContatto.TabIndex = IndiceTab

    End Sub

    '#### GESTIONE GLOBALIZZAZIONE nei vari LINGUAGGI ####
    Public Sub GlobalizzaControlli()

    End Sub

#End Region

#Region "Metodi di caricamento dati da database"

    Public Overrides Sub RenderizzaControllo()

        MyBase.RenderizzaControllo()

        ' When the control is hidden nothing here runs and this method leaves the dirty flag set,
        ' so the pending reload happens on a later render while visible.
        If SwControlloVisibile_inherited = True Then

            ' Held true for the whole body so other code can tell a render is in progress; it is
            ' cleared on the normal exit path.
            SwControlloInCaricamento_inherited = True

            If SwControlloInizializzato_inherited = False Then

                LabelControlloNonInizializzato.Visible = True
            Else

                LabelControlloNonInizializzato.Visible = False


                If SwControlloDaAggiornare_inherited = True Then
                    ' Cleared before the load, so a nested RenderizzaControllo during loading
                    ' finds it false and does not reload a second time.
                    SwControlloDaAggiornare_inherited = False
                    If SwDebug_inherited = True Then MsgBox("Render! " & Me.Name)

                    CaricaOggettoDaDatabase()

                    ConfiguraBottoniOggetto()

                End If
            End If

            SwControlloInCaricamento_inherited = False

        End If

    End Sub

#Region "Gestione server call"

    ''' <summary>
    ''' Only the workstation case reads from the database: the icon index comes from
    ''' CodiceIconaDinamicaPerSIDPostazione and the label from the workstation description, while
    ''' the other cases use the control's predefined unknown-workstation image and resource text. A
    ''' type value outside the three cases leaves the previous icon and label in place.
    ''' </summary>
    Private Sub CaricaOggettoDaDatabase()

        Select Case TipoContattoSelezionato_internal
            Case TipoContattoChiamata.NESSUNO
                ' Clone gives the picture box its own copy of the template image, so the displayed
                ' icon never shares the template's instance.
                PictureBoxIconaContattoSelezionato.Image = PictureBoxPostazioneSconosciutaPredefinita.Image.Clone()
                LabelContattoSelezionato.Text = My.Resources.Selezionare_un_contatto
            Case TipoContattoChiamata.POSTAZIONE
                PictureBoxIconaContattoSelezionato.Image = Icone_inherited.ImageListIconeDinamiche_internal.Images(Icone_inherited.CodiceIconaDinamicaPerSIDPostazione(NomeServer_inherited, NomeDatabase_inherited, VersioneDatabase_inherited, SIDOrganizzazione_inherited, SIDPostazioneContattoSelezionato_internal))
                LabelContattoSelezionato.Text = ModuliComuni_inherited.LeggiDescrizionePostazione(NomeServer_inherited, NomeDatabase_inherited, SIDOrganizzazione_inherited, SIDPostazioneContattoSelezionato_internal)
            Case TipoContattoChiamata.CONTATTO_ALTERNATIVO
                PictureBoxIconaContattoSelezionato.Image = PictureBoxPostazioneSconosciutaPredefinita.Image.Clone()
                ' For example, a contact named Desk A is shown as the upper-cased resource text in
                ' square brackets, a space, then Desk A.
                LabelContattoSelezionato.Text = "[" & My.Resources.Contatto_alternativo.ToUpper & "] " & NomeContattoAlternativo_internal
        End Select

    End Sub

    Private Sub ConfiguraBottoniOggetto()

        ' Only the INDEFINITO status disables browsing; every other status leaves the contact
        ' changeable.
        Select Case StatusChiamata_inherited
            Case StatusChiamata.INDEFINITO, StatusChiamata.INDEFINITO, StatusChiamata.INDEFINITO, StatusChiamata.INDEFINITO, StatusChiamata.INDEFINITO, StatusChiamata.INDEFINITO, StatusChiamata.INDEFINITO, StatusChiamata.INDEFINITO
                ButtonSfogliaContatto.Enabled = False
            Case Else
                ButtonSfogliaContatto.Enabled = True
        End Select

    End Sub


    ''' <summary>
    ''' Read-only views of the current selection, changed only by CaricaDati and the browse button;
    ''' only the fields matching TipoContattoSelezionato carry a meaningful value.
    ''' </summary>
    Public ReadOnly Property TipoContattoSelezionato() As TipoContattoChiamata
        Get
            Return TipoContattoSelezionato_internal
        End Get
    End Property

    Public ReadOnly Property SIDPostazioneContattoSelezionato() As Guid
        Get
            Return SIDPostazioneContattoSelezionato_internal
        End Get
    End Property

    Public ReadOnly Property NomeContattoAlternativo() As String
        Get
            Return NomeContattoAlternativo_internal
        End Get
    End Property

    Public ReadOnly Property TelefonoContattoAlternativo() As String
        Get
            Return TelefonoContattoAlternativo_internal
        End Get
    End Property

    Public ReadOnly Property eMailContattoAlternativo() As String
        Get
            Return EMailContattoAlternativo_internal
        End Get
    End Property

    Public ReadOnly Property IndirizzoContattoAlternativo() As String
        Get
            Return IndirizzoContattoAlternativo_internal
        End Get
    End Property

    Public ReadOnly Property NoteContattoAlternativo() As String
        Get
            Return NoteContattoAlternativo_internal
        End Get
    End Property

#End Region


#End Region

#Region "Eventi su controllo"

    Private Sub ButtonSfogliaOggetto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfogliaContatto.Click
        Dim FormSceltaTipoContatto350 As New FormSceltaTipoContattoDaSelezionare
        Dim FormSelezionaOggettoAutorizzato As New FormSelezionaOggettoAutorizzatoInChiamata350

        ' The first dialog only picks the kind of contact; the matching second dialog is opened
        ' below, and NESSUNO ends the flow with nothing changed.
        Dim TipoContattoSelezionatoInFormScelta As TipoContattoChiamata = FormSceltaTipoContatto350.ShowDialogConDati()


        Select Case TipoContattoSelezionatoInFormScelta


            Case TipoContattoChiamata.POSTAZIONE
                Dim FormSelezionaPostazione As New FormSelezionaOggettoInChiamata250
                ' The search is limited to workstations by TipoRicerca.CERCA_POSTAZIONE;
                ' GUID_NULLO coming back means the user picked nothing.
                Dim SIDPostazioneSelezionata As Guid = FormSelezionaPostazione.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, TipoRicerca.CERCA_POSTAZIONE)

                If SIDPostazioneSelezionata = GUID_NULLO Then
                    'NOP
                Else

                    TipoContattoSelezionato_internal = TipoContattoChiamata.POSTAZIONE
                    SIDPostazioneContattoSelezionato_internal = SIDPostazioneSelezionata
                    ' Raised only when a workstation is picked, after it is stored. A cancelled
                    ' pick, or one that returns GUID_NULLO, changes nothing and raises nothing.
                    EseguiEventoClasseBaseValoriModificati()

                    ' Marking the control dirty before rendering makes RenderizzaControllo reload
                    ' the new workstation's icon and description.
                    SwControlloDaAggiornare_inherited = True

                    RenderizzaControllo()

                End If

            Case TipoContattoChiamata.CONTATTO_ALTERNATIVO
                Dim FormPostazioneContattoAlternativo As New FormPostazioneContattoAlternativo
                ' The dialog receives the current alternative-contact values; a False result
                ' leaves the stored selection and display untouched.
                Dim SwPostazioneContattoAlternativoSelezionata As Boolean = FormPostazioneContattoAlternativo.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, _
                                                     NomeContattoAlternativo_internal, _
                                                     TelefonoContattoAlternativo_internal, _
                                                     EMailContattoAlternativo_internal, _
                                                     IndirizzoContattoAlternativo_internal, _
                                                     NoteContattoAlternativo_internal)
                If SwPostazioneContattoAlternativoSelezionata = False Then
                    'NOP
                Else

                    ' In this branch the display is set directly, not through RenderizzaControllo,
                    ' producing the same icon and label that CaricaOggettoDaDatabase builds for
                    ' this type.
                    TipoContattoSelezionato_internal = TipoContattoChiamata.CONTATTO_ALTERNATIVO

                    PictureBoxIconaContattoSelezionato.Image = PictureBoxPostazioneSconosciutaPredefinita.Image.Clone()
                    LabelContattoSelezionato.Text = "[" & My.Resources.Contatto_alternativo.ToUpper & "] " & NomeContattoAlternativo_internal

                End If

            Case TipoContattoChiamata.NESSUNO
                'NOP
        End Select

    End Sub

    Private Sub ButtonMostraOggetto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMostraContatto.Click

        ' The wait cursor covers the location lookup and the dialogs below and is put back to the
        ' default once the Select ends.
        Me.Cursor = Cursors.WaitCursor

        Dim SIDArea As Guid
        Dim SIDSito As Guid
        Dim SIDBuilding As Guid
        Dim SIDPiano As Guid
        Dim SIDRoom As Guid
        Dim Messaggio As String = ""

        Select Case TipoContattoSelezionato_internal

            Case TipoContattoChiamata.POSTAZIONE

                Dim FormSchedaPostazione350 As New FormSchedaPostazione351

                ' Resolves the area, site, building, floor and room Guids the record card needs;
                ' on failure Messaggio carries the text shown to the user and the card is not
                ' opened.
                Dim RitornoLeggiPosizionePostazione As Boolean = ModuliComuni_inherited.LeggiPosizionePostazione(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDPostazioneContattoSelezionato_internal, _
                                                                                SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, _
                                                                               Messaggio)
                If RitornoLeggiPosizionePostazione = False Then
                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Else
                    FormSchedaPostazione350.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazioneContattoSelezionato_internal)

                    ' After the card closes the control is marked dirty and rendered, so the label
                    ' and icon are read again from the database.
                    SwControlloDaAggiornare_inherited = True

                    RenderizzaControllo()
                End If


            Case TipoContattoChiamata.CONTATTO_ALTERNATIVO

                Dim FormPostazioneContattoAlternativo As New FormPostazioneContattoAlternativo
                ' Opens the same dialog used when picking an alternative contact, with the stored
                ' values; its result is ignored and the control is not re-rendered.
                FormPostazioneContattoAlternativo.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, _
                                                     NomeContattoAlternativo_internal, _
                                                     TelefonoContattoAlternativo_internal, _
                                                     EMailContattoAlternativo_internal, _
                                                     IndirizzoContattoAlternativo_internal, _
                                                     NoteContattoAlternativo_internal)
            Case TipoContattoChiamata.NESSUNO
                'NOP

        End Select

        Me.Cursor = Cursors.Default

    End Sub
#End Region

    Public Sub CaricaDatiMancantiPostazione(ByRef SIDArea As Guid, ByRef SIDSito As Guid, ByRef SIDBuilding As Guid, ByRef SIDPiano As Guid, ByRef SIDRoom As Guid)


    End Sub

    Public Sub CaricaDatiMancantiServizioEnterprise(ByRef SIDGruppoDiServizi As Guid)

    End Sub


End Class
