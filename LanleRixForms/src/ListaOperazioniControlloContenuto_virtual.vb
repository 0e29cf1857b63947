' Holds one operation of a plan as a designer control: its settings, its outgoing GoTo links in a
' MappaOperazioni, and the server, database, timeout and organization data it hands to the
' wizards. The control does not change its siblings itself; it raises events (add a new or an
' existing target, remove a link, delete, rename, move up or down) for its container to handle.
' The empty Overridable methods are the points a derived control overrides, and the Friend
' LanciaEventoClasseBase_ wrappers let such a control raise the base events. Both wizard methods
' need the parametered constructor to have run, and they need the control to sit five parents
' below a ProprietàBozzaOVersionePianoOperativo. OperazioneXML turns the stored state and links
' into one XElement.
Imports LanleRix.StoredProcedures
Imports System.Resources.ResXResourceSet
Imports System.Xml.Linq
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware

Public Class ListaOperazioniControlloContenuto_virtual

#Region "Proprietà Classe"
#End Region

#Region "Eventi"
   ''' <summary>
   ''' Has no arguments, so handlers must read the control's properties to find what changed;
   ''' derived code raises it through LanciaEventoClasseBase_ValoriModificati.
   ''' </summary>
   Public Event ValoriModificati()


   ''' <summary>
   ''' Raised only after the wizard has created a new target and this control's map has accepted the
   ''' link. It carries the source operation's code, title and three solution types, then every
   ''' setting of the target. At the raise site, the Note position receives the wizard's
   ''' TitoloProblemaComputer, and the three problem type positions receive the computer, OS and
   ''' workstation problem types, in that order.
   ''' </summary>
   Public Event AggiungiOperazioneNuova(ByVal sender As ListaOperazioniControlloContenuto_virtual,
ByVal CodiceOperazioneFrom As Integer, ByVal TitoloOperazioneFrom As String, ByVal SIDTipoSoluzione1OperazioneFrom As System.Guid,
ByVal SIDTipoSoluzione2OperazioneFrom As System.Guid, ByVal SIDTipoSoluzione3OperazioneFrom As System.Guid,
ByVal TipoOperazioneGoTo As TipoOperazionePianoOperativo,
ByVal TitoloOperazioneGoTo As String, ByVal NoteOperazioneGoTo As String,
ByVal SIDTipoProblema1OperazioneGoTo As System.Guid, ByVal SIDTipoProblema2OperazioneGoTo As System.Guid,
ByVal SIDTipoProblema3OperazioneGoTo As System.Guid,
ByVal SwCompatibileConServiziEnterprise As Boolean,
ByVal SwCompatibileConPostazioni As Boolean, ByVal SwCompatibileConPostazioniOggettiHardwareContenuti As Boolean,
ByVal SwCompatibileConOggettiHardware As Boolean,
ByVal TipoOggettoOperazioneGoTo As TipoOggettoOperazionePianoOperativo, ByVal SIDOggettoOperazioneGoTo As System.Guid,
ByVal SwContrattoNessunContrattoOperazioneGoTo As Boolean, ByVal SwContrattoUsaContrattoPredefinitoOggettoOperazioneGoTo As Boolean,
ByVal SwContrattoSpecificaUnContrattoOperazioneGoTo As Boolean, ByVal SIDContrattoOperazioneGoTo As System.Guid,
ByVal SIDPrioritàOperazioneGoTo As System.Guid, ByVal SIDCoperturaOperazioneGoTo As System.Guid,
ByVal SwGruppoSupportoUsaGruppoSupportoPredefinitoOggettoOperazioneGoto As Boolean,
ByVal SwGruppoSupportoSpecificaUnGruppoSupportoOperazioneGoTo As Boolean, ByVal SIDTipoGruppoSupporto1OperazioneGoTo As System.Guid,
ByVal SIDTipoGruppoSupporto2OperazioneGoTo As System.Guid, ByVal SIDGruppoSupportoOperazioneGoTo As System.Guid)

   ''' <summary>
   ''' Raised when the link points to an operation that already exists, both from the wizard path
   ''' and from LanciaEventoClasseBase_AggiungiOperazioneEsistente. In both cases the source is this
   ''' control's own code and title.
   ''' </summary>
   Public Event AggiungiOperazioneEsistente(ByVal CodiceOperazioneFrom As Integer, ByVal TitoloOperazioneFrom As String,
ByVal SIDTipoSoluzione1OperazioneFrom As System.Guid, ByVal SIDTipoSoluzione2OperazioneFrom As System.Guid,
ByVal SIDTipoSoluzione3OperazioneFrom As System.Guid, ByVal CodiceOperazioneGoTo As Integer)

   ''' <summary>
   ''' Identifies a link by the source code, the three solution type GUIDs and the target code,
   ''' which is the same key shape the map uses for its GoTo entries.
   ''' </summary>
   Public Event EliminaCollegamentoGoTo(ByVal CodiceOperazioneFrom As Integer, ByVal SIDTipoSoluzione1OperazioneFrom As System.Guid,
ByVal SIDTipoSoluzione2OperazioneFrom As System.Guid, ByVal SIDTipoSoluzione3OperazioneFrom As System.Guid, ByVal CodiceOperazioneGoTo As Integer)

   ''' <summary>
   ''' Uses the same link key as EliminaCollegamentoGoTo and is raised through
   ''' LanciaEventoClasseBase_RichiediRimozioneCollegamentoOperazioneSenzaRenumber.
   ''' </summary>
   Public Event RichiestaRimozioneCollegamentoOperazioneSenzaRenumber(ByVal CodiceOperazioneFrom As Integer, ByVal SIDTipoSoluzione1OperazioneFrom As System.Guid,
ByVal SIDTipoSoluzione2OperazioneFrom As System.Guid, ByVal SIDTipoSoluzione3OperazioneFrom As System.Guid,
ByVal CodiceOperazioneGoTo As Integer)
   ''' <summary>
   ''' Carries only this control's current code, as sent by
   ''' LanciaEventoClasseBase_RichiediEliminaOperazioneCorrenteConRenumber.
   ''' </summary>
   Public Event RichiestaEliminaOperazioneConRenumber(ByVal CodiceOperazione As Integer)
   Public Event RichiestaRinominaOperazione(ByVal CodiceOperazione As Integer, ByVal NuovoTitoloOperazione As String)
   ''' <summary>
   ''' Like SpostaGiùOperazione, it passes the code it is given rather than reading
   ''' CodiceOperazione_internal, so a caller may name another operation.
   ''' </summary>
   Public Event SpostaSùOperazione(ByVal CodiceOperazione As Integer)
   Public Event SpostaGiùOperazione(ByVal CodiceOperazione As Integer)
#End Region


#Region "Variabili Interne"
   ''' <summary>
   ''' Created only by the parametered constructor. After the parameterless constructor it stays
   ''' Nothing, and the wizard methods and OperazioneXML, which all read it, would fail.
   ''' </summary>
   Friend MappaOperazioniControlloVirtuale_internal As MappaOperazioni
   ''' <summary>
   ''' Stays OPERAZIONE_START until the parametered constructor replaces it. It is passed to both
   ''' wizards and written to XML as an integer.
   ''' </summary>
   Friend TipoOperazione_internal As TipoOperazionePianoOperativo = TipoOperazionePianoOperativo.OPERAZIONE_START
   Friend SwUltimoControllo_internal As Boolean = False
   ''' <summary>
   ''' Expected to match the control's position in Parent.Controls; AggiungiOperazioneGoToConWizard
   ''' compares it with a child index to leave this control out of the target list.
   ''' </summary>
   Friend CodiceOperazione_internal As Integer
#End Region

#Region "Variabili Private Classe"
   ''' <summary>
   ''' These four connection values are set once by the parametered constructor and are only
   ''' forwarded, unchanged, to the wizards and the read-only properties.
   ''' </summary>
   Friend NomeServer_internal As String = ""
   Friend NomeDatabase_internal As String = ""
   Friend ConnectionTimeOut_internal As Short = 0
   Friend SIDOrganizzazione_internal As Guid = GUID_NULLO

   ''' <summary>
   ''' The title is sent as the source title in both add events and is written to XML.
   ''' </summary>
   Friend TitoloOperazione_internal As String = ""
   Friend NoteOperazione_internal As String = ""
   Friend SIDTipoProblema1_internal As Guid = GUID_NULLO
   Friend SIDTipoProblema2_internal As Guid = GUID_NULLO
   Friend SIDTipoProblema3_internal As Guid = GUID_NULLO
   Friend SwCompatibileConOggettiHardware_internal As Boolean = False
   Friend SwCompatibileConPostazioni_internal As Boolean = False
   Friend SwCompatibileConPostazioniOggettiHardwareContenuti_internal As Boolean = False
   Friend SwCompatibileConServiziEnterprise_internal As Boolean = False
   Friend TipoOggetto_internal As TipoOggettoOperazionePianoOperativo = TipoOggettoOperazionePianoOperativo.OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO
   Friend SIDOggettoSelezionato_internal As Guid = GUID_NULLO
   ''' <summary>
   ''' These three contract flags, not SwNessunContratto_internal and its neighbours, decide
   ''' TipoUtilizzoContratto. Whoever sets them should leave exactly one of them True.
   ''' </summary>
   Friend SwContrattoNessunContratto_internal As Boolean = False
   Friend SwContrattoUsaContrattoPredefinitoOggetto_internal As Boolean = False
   Friend SwContrattoSpecificaUnContratto_internal As Boolean = False
   Friend SIDContrattoSelezionato_internal As Guid = GUID_NULLO
   Friend SIDPrioritàSelezionato_internal As Guid = GUID_NULLO
   Friend SIDCoperturaSelezionato_internal As Guid = GUID_NULLO
   Friend SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto_internal As Boolean = False
   Friend SwGruppoSupportoSpecificaUnGruppoSupporto_internal As Boolean = False
   Friend SIDTipoGruppoSupporto1Selezionato_internal As Guid = GUID_NULLO
   Friend SIDTipoGruppoSupporto2Selezionato_internal As Guid = GUID_NULLO
   Friend SIDGruppoSupportoSelezionato_internal As Guid = GUID_NULLO
   ''' <summary>
   ''' Overwritten from the fifth ancestor just before each wizard opens, so its default only
   ''' matters if no wizard has run yet.
   ''' </summary>
   Friend TipoOggettoGruppoOggettiPianoOperativo_internal As TipoOggettoOperazionePianoOperativo = TipoOggettoOperazionePianoOperativo.OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO

   ''' <summary>
   ''' These flags back the SwUsa... properties and are separate from the Sw... fields the wizard
   ''' fills, so code that sets one set must keep the other set in step.
   ''' </summary>
   Friend SwUsaOggettoHardwareSpecifico_internal As Boolean = False
   Friend SwUsaPostazioneSpecifica_internal As Boolean = False
   Friend SwUsaServiziEnterpriseSpecifico_internal As Boolean = False

   Friend SwNessunContratto_internal As Boolean = False
   Friend SwUsaContrattoPredefinito_internal As Boolean = False
   Friend SwUsaContrattoSpecifico_internal As Boolean = False

   Friend SwUsaGruppoSupportoPredefinito_internal As Boolean = False
   Friend SwUsaGruppoSupportoSpecifico_internal As Boolean = False


#End Region

#Region "Variabili Componenti"

#End Region

#Region "Costruttore e Distruttore"
   ''' <summary>
   ''' Field initializers run before the constructor body, so every instance, whichever constructor
   ''' is used, has its own Icone.
   ''' </summary>
   Friend Icone_internal As New Icone
   Public Sub New()

      ' This call is required by the Windows Form Designer.
      InitializeComponent()

   End Sub


   ''' <summary>
   ''' Called with the row's code and type plus the connection data. It creates the link map keyed
   ''' by this code and shows the code in the label.
   ''' </summary>
   Public Sub New(ByVal CodiceOperazione As Integer, ByVal TipoOperazione As TipoOperazionePianoOperativo, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As System.Guid)

      ' This call is required by the Windows Form Designer.
      InitializeComponent()

      MappaOperazioniControlloVirtuale_internal = New MappaOperazioni(CodiceOperazione)
      CodiceOperazione_internal = CodiceOperazione
      TipoOperazione_internal = TipoOperazione
      Me.LabelCodiceOperazione.Text = CodiceOperazione_internal
      NomeServer_internal = NomeServer
      NomeDatabase_internal = NomeDatabase
      ConnectionTimeOut_internal = ConnectionTimeOut
      SIDOrganizzazione_internal = SIDOrganizzazione

   End Sub

#End Region

#Region "Metodi Private Classe per chiamate remote"

#End Region

#Region "Metodi Privati Classe"

   ''' <summary>
   ''' Runs the add-target wizard and reports whether a link was recorded. It returns True only when
   ''' the dialog returns True and the map accepts the link; if the map refuses, no event is raised.
   ''' The ByRef arguments return the chosen solution types, target code and target title.
   ''' CodiceOperazioneGoTo is set before the dialog, so the caller sees the proposed code even
   ''' after a cancel.
   ''' </summary>
   Friend Function AggiungiOperazioneGoToConWizard(ByVal TipoOperazioneGoTo As TipoOperazionePianoOperativo, ByRef SIDTipoSoluzione1 As System.Guid, ByRef SIDTipoSoluzione2 As System.Guid, ByRef SIDTipoSoluzione3 As System.Guid, ByRef CodiceOperazioneGoTo As Integer, ByRef TitoloOperazioneGoTo As String) As Boolean
      Dim Ritorno As Boolean = False

      Dim FormWizard As New FormWizardAggiungiOperazioneSuccessiva
      ' Lists the operations the wizard may offer as existing targets, each as its code and title.
      Dim OperazioniPianoOperativoEsistenti1 As New List(Of OggettoOperazione)

      Dim ProprietàBozzaOVersioneCorrente As ProprietàBozzaOVersionePianoOperativo
      ' Needs exactly five parent levels above this control, ending in a
      ' ProprietàBozzaOVersionePianoOperativo. A missing level gives NullReferenceException and a
      ' different type gives InvalidCastException.
      ProprietàBozzaOVersioneCorrente = CType(Me.Parent.Parent.Parent.Parent.Parent, ProprietàBozzaOVersionePianoOperativo)

      Dim i As Integer
      Dim SwUsaGiaEsistente As Boolean = False

      ' These locals start as null GUIDs or False and collect the target's settings from the
      ' dialog; they are only read when a new operation is created.
      Dim TitoloProblemaComputer As String = ""
      Dim SIDTipoProblemaComputer As Guid = GUID_NULLO
      Dim SIDTipoProblemaOS As Guid = GUID_NULLO
      Dim SIDTipoProblemaPostazione As Guid = GUID_NULLO
      Dim SwCompatibileConOggettiHardwareOG As Boolean = False
      Dim SwCompatibileConPostazioniOG As Boolean = False
      Dim SwCompatibileConPostazioniOggettiHardwareContenutiOG As Boolean = False
      Dim SwCompatibileConServiziEnterpriseOG As Boolean = False

      Dim TipoOggettoOperazioneGoTo As TipoOggettoOperazionePianoOperativo = TipoOggettoOperazionePianoOperativo.OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO
      Dim SIDOggettoOperazioneGoTo As Guid = GUID_NULLO


      Dim SwContrattoNessunContrattoOperazioneGoTo As Boolean = False
      Dim SwContrattoUsaContrattoPredefinitoOggettoOperazioneGoTo As Boolean = False
      Dim SwContrattoSpecificaUnContrattoOperazioneGoTo As Boolean = False
      Dim SIDContrattoOperazioneGoTo As Guid = GUID_NULLO
      Dim SIDPrioritàOperazioneGoTo As Guid = GUID_NULLO
      Dim SIDCoperturaOperazioneGoTo As Guid = GUID_NULLO

      Dim SwGruppoSupportoUsaGruppoSupportoPredefinitoOggettoOperazioneGoto As Boolean = False
      Dim SwGruppoSupportoSpecificaUnGruppoSupportoOperazioneGoTo As Boolean = False
      Dim SIDTipoGruppoSupporto1OperazioneGoTo As Guid = GUID_NULLO
      Dim SIDTipoGruppoSupporto2OperazioneGoTo As Guid = GUID_NULLO
      Dim SIDGruppoSupportoOperazioneGoTo As Guid = GUID_NULLO

      ' Skips child 0 and the child whose index equals this control's code, assuming the index
      ' equals the code. It casts every other child, so each of them must be a
      ' ListaOperazioniControlloContenuto_virtual. For example, with four children and code 2,
      ' children 1 and 3 are listed.
      For i = 0 To Me.Parent.Controls.Count - 1
         If i <> 0 And i <> CodiceOperazione_internal Then
            Dim Operazione As ListaOperazioniControlloContenuto_virtual
            Operazione = CType(Me.Parent.Controls.Item(i), ListaOperazioniControlloContenuto_virtual)
            OperazioniPianoOperativoEsistenti1.Add(New OggettoOperazione(Operazione.CodiceOperazione, Operazione.TitoloOperazione))
         End If
      Next


      ' Proposes the next free code as the child count, the index a row appended next would take.
      ' For example, with rows 0 to 4 present, it proposes 5.
      CodiceOperazioneGoTo = Me.Parent.Controls.Count

      TipoOggettoGruppoOggettiPianoOperativo_internal = ProprietàBozzaOVersioneCorrente.TipoOggettoGruppoOggetti

      If FormWizard.ShowDialogConDati(TipoOperazione_internal, TipoOperazioneGoTo, NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, CodiceOperazione_internal, TitoloOperazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, SwUsaGiaEsistente, CodiceOperazioneGoTo, OperazioniPianoOperativoEsistenti1, TitoloOperazioneGoTo, TitoloProblemaComputer, SIDTipoProblemaComputer, SIDTipoProblemaOS, SIDTipoProblemaPostazione, SwCompatibileConServiziEnterpriseOG, SwCompatibileConPostazioniOG, SwCompatibileConPostazioniOggettiHardwareContenutiOG, SwCompatibileConOggettiHardwareOG, TipoOggettoGruppoOggettiPianoOperativo_internal, TipoOggettoOperazioneGoTo, SIDOggettoOperazioneGoTo, SwContrattoNessunContrattoOperazioneGoTo, SwContrattoUsaContrattoPredefinitoOggettoOperazioneGoTo, SwContrattoSpecificaUnContrattoOperazioneGoTo, SIDContrattoOperazioneGoTo, SIDPrioritàOperazioneGoTo, SIDCoperturaOperazioneGoTo, SwGruppoSupportoUsaGruppoSupportoPredefinitoOggettoOperazioneGoto, SwGruppoSupportoSpecificaUnGruppoSupportoOperazioneGoTo, SIDTipoGruppoSupporto1OperazioneGoTo, SIDTipoGruppoSupporto2OperazioneGoTo, SIDGruppoSupportoOperazioneGoTo) Then
         ' SwUsaGiaEsistente comes back from the dialog. In both branches the link is stored in
         ' this control's map first and the event is raised only after that succeeds.
         If Not SwUsaGiaEsistente Then
            'Devo aggiungere tutta l'operazione XXXXX (nuova)
            If MappaOperazioniControlloVirtuale_internal.AggiungiOperazioneGoTo(SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, CodiceOperazioneGoTo) Then
               Ritorno = True
               'Lancio evento per creare tutta l'operazione
               RaiseEvent AggiungiOperazioneNuova(Me, CodiceOperazione_internal, TitoloOperazione_internal, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, TipoOperazioneGoTo, TitoloOperazioneGoTo, TitoloProblemaComputer, SIDTipoProblemaComputer, SIDTipoProblemaOS, SIDTipoProblemaPostazione, SwCompatibileConServiziEnterpriseOG, SwCompatibileConPostazioniOG, SwCompatibileConPostazioniOggettiHardwareContenutiOG, SwCompatibileConOggettiHardwareOG, TipoOggettoOperazioneGoTo, SIDOggettoOperazioneGoTo, SwContrattoNessunContrattoOperazioneGoTo, SwContrattoUsaContrattoPredefinitoOggettoOperazioneGoTo, SwContrattoSpecificaUnContrattoOperazioneGoTo, SIDContrattoOperazioneGoTo, SIDPrioritàOperazioneGoTo, SIDCoperturaOperazioneGoTo, SwGruppoSupportoUsaGruppoSupportoPredefinitoOggettoOperazioneGoto, SwGruppoSupportoSpecificaUnGruppoSupportoOperazioneGoTo, SIDTipoGruppoSupporto1OperazioneGoTo, SIDTipoGruppoSupporto2OperazioneGoTo, SIDGruppoSupportoOperazioneGoTo)
            End If
         Else
            'Devo aggiungere solo la sezione GOTO
            If MappaOperazioniControlloVirtuale_internal.AggiungiOperazioneGoTo(SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, CodiceOperazioneGoTo) Then
               Ritorno = True
               'Lancio evento per creare solo la sezione GOTO
               RaiseEvent AggiungiOperazioneEsistente(Me.CodiceOperazione_internal, TitoloOperazione_internal, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, CodiceOperazioneGoTo)
            End If
         End If

      End If
      AggiungiOperazioneGoToConWizard = Ritorno
   End Function

#End Region

#Region "Metodi Pubblici Classe Virtuale"
   ''' <summary>
   ''' In this class the body is empty, so a call returns False and records nothing unless a derived
   ''' control overrides it.
   ''' </summary>
   Public Overridable Function AggiungiOperazioneGoToSenzaWizard(ByVal SIDTipoSoluzione1 As System.Guid, ByVal SIDTipoSoluzione2 As System.Guid, ByVal SIDTipoSoluzione3 As System.Guid, ByVal CodiceOperazioneGoTo As Integer, ByVal TitoloOperazioneGoTo As String) As Boolean
      '2011.06 Inserito per la gestione automatica dell'operazione aggiuntiva per Impostazione Oggetti Hardware
   End Function

   ''' <summary>
   ''' Refreshes the plan's object group type from the fifth ancestor, with the same nesting
   ''' requirement as the add wizard. It then opens the edit wizard with this row's stored settings
   ''' and current GoTo list, and returns the dialog's Boolean unchanged.
   ''' </summary>
   Friend Function ModificaOperazioneCorrenteConWizard() As Boolean
      Dim FormWizard As New FormWizardModificaOperazioneCorrente
      Dim ProprietàBozzaOVersioneCorrente As ProprietàBozzaOVersionePianoOperativo
      ProprietàBozzaOVersioneCorrente = CType(Me.Parent.Parent.Parent.Parent.Parent, ProprietàBozzaOVersionePianoOperativo)
      TipoOggettoGruppoOggettiPianoOperativo_internal = ProprietàBozzaOVersioneCorrente.TipoOggettoGruppoOggetti
      Return FormWizard.ShowDialogConDati(TipoOperazione_internal, NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, TitoloOperazione_internal, NoteOperazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal, SwCompatibileConServiziEnterprise_internal, SwCompatibileConPostazioni_internal, SwCompatibileConPostazioniOggettiHardwareContenuti_internal, SwCompatibileConOggettiHardware_internal, TipoOggetto_internal, SIDOggettoSelezionato_internal, SwContrattoNessunContratto_internal, SwContrattoUsaContrattoPredefinitoOggetto_internal, SwContrattoSpecificaUnContratto_internal, SIDContrattoSelezionato_internal, SIDPrioritàSelezionato_internal, SIDCoperturaSelezionato_internal, SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto_internal, SwGruppoSupportoSpecificaUnGruppoSupporto_internal, SIDTipoGruppoSupporto1Selezionato_internal, SIDTipoGruppoSupporto2Selezionato_internal, SIDGruppoSupportoSelezionato_internal, MappaOperazioniControlloVirtuale_internal.ListaOperazioniGoTo, TipoOggettoGruppoOggettiPianoOperativo_internal)
   End Function

   ''' <summary>
   ''' Empty in this class, so a call to a base instance has no effect.
   ''' </summary>
   Public Overridable Sub AggiungiOperazioneFrom(ByVal CodiceOperazioneFrom As Integer, ByVal TitoloOperazioneFrom As String, ByVal SIDTipoSoluzione1OperazioneFrom As System.Guid, ByVal SIDTipoSoluzione2OperazioneFrom As System.Guid, ByVal SIDTipoSoluzione3OperazioneFrom As System.Guid)
      '2011.06 - non carico il tasto gia' esistente nella sezione Destinazioni
   End Sub

   ''' <summary>
   ''' Has no statements here, so it returns the Boolean default, False.
   ''' </summary>
   Public Overridable Function RichiediRimozioneCollegamentoOperazioneFrom(ByVal CodiceOperazioneFrom As Integer, ByVal SIDTipoSoluzione1OperazioneFrom As System.Guid, ByVal SIDTipoSoluzione2OperazioneFrom As System.Guid, ByVal SIDTipoSoluzione3OperazioneFrom As System.Guid, ByVal CodiceOperazioneGoTo As Integer) As Boolean

   End Function

   Public Overridable Sub RimuoviCollegamentoOperazioneGoToSenzaRenumber(ByVal SIDTipoSoluzione1 As System.Guid, ByVal SIDTipoSoluzione2 As System.Guid, ByVal SIDTipoSoluzione3 As System.Guid, ByVal CodiceOperazioneGoTo As Integer)
   End Sub
   Public Overridable Sub EseguiRinominaOperazioneNeiControlliFromEGoTo(ByVal CodiceOperazione As Integer, ByVal NuovoTitoloOperazione As String)
   End Sub
   Public Overridable Sub RimuoviCollegamentiOperazioneEliminataConRenumber(ByVal CodiceOperazioneEliminata As Integer)
   End Sub
   ''' <summary>
   ''' Does nothing here. To change this control's own code and label, use the CodiceOperazione
   ''' setter.
   ''' </summary>
   Public Overridable Sub ModificaCodiceOperazione(ByVal CodiceOperazioneCorrente As Integer, ByVal NuovoCodiceOperazione As Integer)

   End Sub
   ''' <summary>
   ''' VB lets only the declaring class raise an event, so these Friend wrappers are how derived
   ''' controls fire the base class events.
   ''' </summary>
   Friend Sub LanciaEventoClasseBase_ValoriModificati()


      RaiseEvent ValoriModificati()

   End Sub
   ''' <summary>
   ''' Always sends this control's current code, so the receiver deletes this row.
   ''' </summary>
   Friend Sub LanciaEventoClasseBase_RichiediEliminaOperazioneCorrenteConRenumber()
      RaiseEvent RichiestaEliminaOperazioneConRenumber(CodiceOperazione_internal)

   End Sub
   Friend Sub LanciaEventoClasseBase_RichiediRimozioneCollegamentoOperazioneSenzaRenumber(ByVal CodiceOperazioneFrom As Integer, ByVal SIDTipoSoluzione1OperazioneFrom As System.Guid, ByVal SIDTipoSoluzione2OperazioneFrom As System.Guid, ByVal SIDTipoSoluzione3OperazioneFrom As System.Guid, ByVal CodiceOperazioneGoTo As Integer)
      RaiseEvent RichiestaRimozioneCollegamentoOperazioneSenzaRenumber(CodiceOperazioneFrom, SIDTipoSoluzione1OperazioneFrom, SIDTipoSoluzione2OperazioneFrom, SIDTipoSoluzione3OperazioneFrom, CodiceOperazioneGoTo)
   End Sub
   Friend Sub LanciaEventoClasseBase_RichiediRinominaOperazione(ByVal CodiceOperazione As Integer, ByVal NuovoTitoloOperazione As String)
      RaiseEvent RichiestaRinominaOperazione(CodiceOperazione, NuovoTitoloOperazione)
   End Sub
   ''' <summary>
   ''' Raises the same event as the wizard's existing-target branch but does not touch the map, so
   ''' the caller must record the link itself, for example through an override.
   ''' </summary>
   Friend Sub LanciaEventoClasseBase_AggiungiOperazioneEsistente(ByVal SIDTipoSoluzione1 As System.Guid, ByVal SIDTipoSoluzione2 As System.Guid, ByVal SIDTipoSoluzione3 As System.Guid, ByVal CodiceOperazioneGoTo As Integer)

      RaiseEvent AggiungiOperazioneEsistente(Me.CodiceOperazione_internal, TitoloOperazione_internal, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, CodiceOperazioneGoTo)
   End Sub


   Friend Sub LanciaEventoClasseBase_SpostaSùOperazione(ByVal CodiceOperazione As Integer)
      RaiseEvent SpostaSùOperazione(CodiceOperazione)
   End Sub
   Friend Sub LanciaEventoClasseBase_SpostaGiùOperazione(ByVal CodiceOperazione As Integer)
      RaiseEvent SpostaGiùOperazione(CodiceOperazione)
   End Sub
#End Region


#Region "Proprietà Virtuali Classe Base"
   Public ReadOnly Property NomeServer() As String
      Get
         Return NomeServer_internal
      End Get
   End Property
   Public ReadOnly Property NomeDatabase() As String
      Get
         Return NomeDatabase_internal
      End Get
   End Property
   Public ReadOnly Property ConnectionTimeOut() As Short
      Get
         Return ConnectionTimeOut_internal
      End Get
   End Property
   Public ReadOnly Property SIDOrganizzazione() As Guid
      Get
         Return SIDOrganizzazione_internal
      End Get
   End Property
   ''' <summary>
   ''' The setter also rewrites the label, so renumbering should go through this property; writing
   ''' CodiceOperazione_internal directly leaves the displayed code stale.
   ''' </summary>
   Public Property CodiceOperazione() As Integer
      Get
         Return CodiceOperazione_internal
      End Get
      Set(ByVal Value As Integer)
         CodiceOperazione_internal = Value
         Me.LabelCodiceOperazione.Text = Value
      End Set
   End Property
   ''' <summary>
   ''' Returns the row's operation type under a different name from the field.
   ''' </summary>
   Public ReadOnly Property TipoControllo() As TipoOperazionePianoOperativo
      Get
         Return TipoOperazione_internal
      End Get
   End Property
   Public ReadOnly Property TitoloOperazione() As String
      Get
         Return TitoloOperazione_internal
      End Get
   End Property
   Public ReadOnly Property SwCompatibileConOggettiHardware() As Boolean
      Get
         Return SwCompatibileConOggettiHardware_internal
      End Get
   End Property
   Public ReadOnly Property SwCompatibileConPostazioni() As Boolean
      Get
         Return SwCompatibileConPostazioni_internal
      End Get
   End Property
   Public ReadOnly Property SwCompatibileConPostazioniOggettiHardwareContenuti() As Boolean
      Get
         Return SwCompatibileConPostazioniOggettiHardwareContenuti_internal
      End Get
   End Property
   Public ReadOnly Property SwCompatibileConServiziEnterprise() As Boolean
      Get
         Return SwCompatibileConServiziEnterprise_internal
      End Get
   End Property
   Public ReadOnly Property TipoOggetto() As TipoOggettoOperazionePianoOperativo
      Get
         Return TipoOggetto_internal
      End Get
   End Property
   ''' <summary>
   ''' Derived only from TipoOggetto_internal: True for OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO and
   ''' False for every other value. With the field's default it returns True.
   ''' </summary>
   Public ReadOnly Property SwUsaOggettoPredefinito() As Boolean
      Get
         Select Case TipoOggetto_internal
            Case TipoOggettoOperazionePianoOperativo.OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO
               Return True
            Case Else
               Return False
         End Select
      End Get
   End Property
   Public ReadOnly Property SwUsaOggettoHardwareSpecifico() As Boolean
      Get
         Return SwUsaOggettoHardwareSpecifico_internal
      End Get
   End Property
   Public ReadOnly Property SwUsaPostazioneSpecifica() As Boolean
      Get
         Return SwUsaPostazioneSpecifica_internal
      End Get
   End Property

   Public ReadOnly Property SwUsaServiziEnterpriseSpecifico() As Boolean
      Get
         Return SwUsaServiziEnterpriseSpecifico_internal
      End Get
   End Property
   Public ReadOnly Property SwNessunContratto() As Boolean
      Get
         Return SwNessunContratto_internal
      End Get
   End Property
   Public ReadOnly Property SwUsaContrattoPredefinito() As Boolean
      Get
         Return SwUsaContrattoPredefinito_internal
      End Get
   End Property
   Public ReadOnly Property SwUsaContrattoSpecifico() As Boolean
      Get
         Return SwUsaContrattoSpecifico_internal
      End Get
   End Property
   ''' <summary>
   ''' Checks the flags in order: no contract first, then the object's default contract, otherwise
   ''' specified. For example, if all three flags are False the result is CONTRATTO_SPECIFICATO,
   ''' because SwContrattoSpecificaUnContratto_internal is never consulted.
   ''' </summary>
   Public ReadOnly Property TipoUtilizzoContratto() As ChiamataTipoUtilizzoContratto
      Get
         Dim TipoUtilizzoContratto1 As ChiamataTipoUtilizzoContratto = ChiamataTipoUtilizzoContratto.NESSUN_CONTRATTO
         If SwContrattoNessunContratto_internal Then
            TipoUtilizzoContratto1 = ChiamataTipoUtilizzoContratto.NESSUN_CONTRATTO
         Else
            If SwContrattoUsaContrattoPredefinitoOggetto_internal Then
               TipoUtilizzoContratto1 = ChiamataTipoUtilizzoContratto.CONTRATTO_PREDEFINITO
            Else
               TipoUtilizzoContratto1 = ChiamataTipoUtilizzoContratto.CONTRATTO_SPECIFICATO
            End If
         End If
         Return TipoUtilizzoContratto1
      End Get
   End Property


   Public ReadOnly Property SwUsaGruppoSupportoPredefinito() As Boolean
      Get
         Return SwUsaGruppoSupportoPredefinito_internal
      End Get
   End Property
   Public ReadOnly Property SwUsaGruppoSupportoSpecifico() As Boolean
      Get
         Return SwUsaGruppoSupportoSpecifico_internal
      End Get
   End Property
   ''' <summary>
   ''' Only the default-group flag is read; when it is False the result is
   ''' GRUPPO_SUPPORTO_SPECIFICATO, whatever SwGruppoSupportoSpecificaUnGruppoSupporto_internal
   ''' holds.
   ''' </summary>
   Public ReadOnly Property TipoUtilizzoGruppoSupporto() As ChiamataTipoUtilizzoGruppoSupporto
      Get
         Dim TipoUtilizzoGruppoSupporto1 As ChiamataTipoUtilizzoGruppoSupporto = ChiamataTipoUtilizzoGruppoSupporto.GRUPPO_SUPPORTO_PREDEFINITO
         If Me.SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto_internal Then
            TipoUtilizzoGruppoSupporto1 = ChiamataTipoUtilizzoGruppoSupporto.GRUPPO_SUPPORTO_PREDEFINITO
         Else
            TipoUtilizzoGruppoSupporto1 = ChiamataTipoUtilizzoGruppoSupporto.GRUPPO_SUPPORTO_SPECIFICATO
         End If
         Return TipoUtilizzoGruppoSupporto1
      End Get
   End Property
   ''' <summary>
   ''' Builds a fresh element on every read, so later changes to the control are not reflected in an
   ''' element built earlier. Enum values are written as integers and GUIDs in Guid.ToString's
   ''' default hyphenated form, so a null GUID is written as a string of zero digits.
   ''' </summary>
   Public ReadOnly Property OperazioneXML() As XElement
      Get
         Dim OperazioneXElement As New XElement("Operazione")
         Dim ListaOperazioniGoToXElement As New XElement("ListaOperazioniGoTo")
         OperazioneXElement.Add(New XAttribute("TipoOperazione", CType(TipoOperazione_internal, Integer)))
         ' Uses the public property, which returns the same field the label shows.
         OperazioneXElement.Add(New XAttribute("NumeroRiga", CodiceOperazione))
         OperazioneXElement.Add(New XAttribute("TitoloOperazione", TitoloOperazione_internal))
         OperazioneXElement.Add(New XAttribute("NoteOperazione", NoteOperazione_internal))

         OperazioneXElement.Add(New XAttribute("SIDTipoProblema1", SIDTipoProblema1_internal.ToString))
         OperazioneXElement.Add(New XAttribute("SIDTipoProblema2", SIDTipoProblema2_internal.ToString))
         OperazioneXElement.Add(New XAttribute("SIDTipoProblema3", SIDTipoProblema3_internal.ToString))

         OperazioneXElement.Add(New XAttribute("TipoOggettoSelezionato", CType(TipoOggetto_internal, Integer)))
         OperazioneXElement.Add(New XAttribute("SIDOggetto", SIDOggettoSelezionato_internal.ToString))

         ' Writes the values derived by the two TipoUtilizzo properties, not the raw flags, so the
         ' flags can only be rebuilt from the XML by reversing those rules.
         OperazioneXElement.Add(New XAttribute("TipoUtilizzoContratto", CType(Me.TipoUtilizzoContratto, Integer)))
         OperazioneXElement.Add(New XAttribute("SIDContratto", SIDContrattoSelezionato_internal.ToString))
         OperazioneXElement.Add(New XAttribute("SIDPriorità", SIDPrioritàSelezionato_internal.ToString))
         OperazioneXElement.Add(New XAttribute("SIDCopertura", SIDCoperturaSelezionato_internal.ToString))

         OperazioneXElement.Add(New XAttribute("TipoUtilizzoGruppoSupporto", CType(Me.TipoUtilizzoGruppoSupporto, Integer)))
         OperazioneXElement.Add(New XAttribute("SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1Selezionato_internal.ToString))
         OperazioneXElement.Add(New XAttribute("SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2Selezionato_internal.ToString))
         OperazioneXElement.Add(New XAttribute("SIDGruppoSupporto", SIDGruppoSupportoSelezionato_internal.ToString))
         ' Writes one OperazioneGoTo child per map entry, in the map's order. ListaOperazioniGoTo
         ' is added even when it is empty, so readers can rely on it being present.
         For Each Operazione As OperazioneGoTo In MappaOperazioniControlloVirtuale_internal.ListaOperazioniGoTo
            Dim OperazioneGoToXElement As New XElement("OperazioneGoTo")
            OperazioneGoToXElement.Add(New XAttribute("NumeroRigaGoTo", Operazione.CodiceOperazioneGoTo))
            OperazioneGoToXElement.Add(New XAttribute("SIDTipoSoluzione1", Operazione.SIDTipoSoluzione1.ToString))
            OperazioneGoToXElement.Add(New XAttribute("SIDTipoSoluzione2", Operazione.SIDTipoSoluzione2.ToString))
            OperazioneGoToXElement.Add(New XAttribute("SIDTipoSoluzione3", Operazione.SIDTipoSoluzione3.ToString))
            ListaOperazioniGoToXElement.Add(OperazioneGoToXElement)
         Next
         OperazioneXElement.Add(ListaOperazioniGoToXElement)
         Return OperazioneXElement
      End Get
   End Property
#End Region

#Region "Metodi Privati Form"
   ''' <summary>
   ''' Runs on every Load, and its only work is GlobalizzaControlli.
   ''' </summary>
   Private Sub ListaOperazioniControlloContenuto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

      GlobalizzaControlli()
   End Sub

   ''' <summary>
   ''' The body is empty in this class, so calling it, including from Load, changes no control text.
   ''' </summary>
   Public Sub GlobalizzaControlli()

   End Sub

#Region "Utilities private-Grafiche."

#End Region
#End Region

End Class
