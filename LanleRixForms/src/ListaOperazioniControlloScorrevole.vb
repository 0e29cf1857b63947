' Hosts a vertically stacked list of operation controls: at most one start control plus ticket
' operations, each placed just below the ones already present. CaricaDati must run first, because
' its connection values and organisation id go into the constructor of every child.
' AggiungiOggettoControlloIniziale must run before the other add methods, since it also records
' the margins they use. Events raised by each child come back to the HANDLER_ methods, which find
' children by CodiceOperazione and update links, codes and positions across all children. Changes
' are reported upward through ListaControlliControlloScorrevole_ValoriModificati, and
' RicalcolaEImpostaNuovaAltezzaListaControlliInterna resizes the list and tells the container to
' show or hide its vertical scroll bar.
Imports LanleRix.ModuliComuni.ModuloFunzioni
Imports LanleRix.Forms.ControllMappaVirtualeFrom

Public Class ListaOperazioniControlloScorrevole

#Region "Eventi"
    ''' <summary>
    ''' Raised when the stacked children plus twice the top margin are taller than the parent;
    ''' carries that total height, which the list has just taken as its own Height.
    ''' </summary>
    Public Event ListaControlliControlloScorrevole_MostraVerticalScrollBar(ByVal AltezzaLista As Integer)
    ''' <summary>
    ''' Raised when the content fits inside the parent, after the list has been resized to exactly
    ''' the parent's height.
    ''' </summary>
    Public Event ListaControlliControlloScorrevole_NascondiVerticalScrollBar()
    ''' <summary>
    ''' Raised after any edit made through a child or a handler here, so the owner can mark the
    ''' draft as modified.
    ''' </summary>
    Public Event ListaControlliControlloScorrevole_ValoriModificati()
#End Region

#Region "Variabili razionalizzate"
    ''' <summary>
    ''' Top margin above the first child, also added once more at the bottom when the total height
    ''' is computed; only AggiungiOggettoControlloIniziale sets it, so it stays 0 until that method
    ''' has run.
    ''' </summary>
    Private DistanzaDalBordoSuperiore_internal As Integer = 0

    ''' <summary>
    ''' Left offset given to every child; like the top margin, it is set only by
    ''' AggiungiOggettoControlloIniziale.
    ''' </summary>
    Private DistanzaDalBordoSinistro_internal As Integer = 0

    ''' <summary>
    ''' Size of the most recently created child; each add method overwrites it, so it describes the
    ''' last control rather than a shared or maximum size.
    ''' </summary>
    Public ReadOnly Property AltezzaControlloNellaLista() As Integer
        Get
            Return AltezzaControlloNellaLista_internal
        End Get
    End Property
    Private AltezzaControlloNellaLista_internal As Integer = 0

    Public ReadOnly Property LarghezzaControlloNellaLista() As Integer
        Get
            Return LarghezzaControlloNellaLista_internal
        End Get
    End Property
    Private LarghezzaControlloNellaLista_internal As Integer = 0

    ''' <summary>
    ''' The four connection fields are copied into every child's constructor; children created
    ''' before CaricaDati get empty strings, a zero timeout and GUID_NULLO.
    ''' </summary>
    Private NomeServer_internal As String = ""

    Private NomeDatabase_internal As String = ""

    Private ConnectionTimeOut_internal As Short = 0

    ''' <summary>
    ''' Starts as GUID_NULLO from ModuloFunzioni until CaricaDati replaces it.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO

#End Region


    ''' <summary>
    ''' Only stores the values: children that already exist keep the settings they were built with,
    ''' so this has to be called before any control is added.
    ''' </summary>
    Public Sub CaricaDati(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short, SIDOrganizzazione As Guid)
        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazione

    End Sub

    ''' <summary>
    ''' Creates the start control, records the margins for all later additions, places the control
    ''' under any existing children, and adds it only if the list does not already hold a start
    ''' control.
    ''' </summary>
    Public Function AggiungiOggettoControlloIniziale(DistanzaDalBordoSuperiore As Integer, DistanzaDalBordoSinistro As Integer) As ListaOperazioniControlloContenuto_virtual
        Dim i As Integer = 0
        Dim ControlloOperazione As ListaOperazioniControlloContenuto_virtual
        Dim AltezzaLista As Integer = 0
        ' The current child count becomes the control's index, so a start control created in an
        ' empty list gets 0.
        ControlloOperazione = New ListaOperazioniControlloContenutoStart(Me.Controls.Count, NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal)
        ' Only change, link-add and link-removal events are wired for the start control; it has no
        ' delete or move handlers.
        AddHandler ControlloOperazione.ValoriModificati, AddressOf HANDLER_ValoriModificati
        AddHandler ControlloOperazione.AggiungiOperazioneNuova, AddressOf HANDLER_AggiungiOperazioneNuova
        AddHandler ControlloOperazione.AggiungiOperazioneEsistente, AddressOf HANDLER_AggiungiOperazioneEsistente
        AddHandler ControlloOperazione.RichiestaRimozioneCollegamentoOperazioneSenzaRenumber, AddressOf HANDLER_RichiestaRimozioneCollegamentoOperazioneSenzaRenumber

        ' The stored margins are overwritten on each call, and every later layout uses the most
        ' recent values.
        AltezzaControlloNellaLista_internal = ControlloOperazione.Height
        LarghezzaControlloNellaLista_internal = ControlloOperazione.Width
        DistanzaDalBordoSuperiore_internal = DistanzaDalBordoSuperiore
        DistanzaDalBordoSinistro_internal = DistanzaDalBordoSinistro

        ' Top is the sum of the existing children's heights plus the top margin; for example, two
        ' children of 80 and a margin of 10 give Top = 170.
        If Me.Controls.Count = 0 Then
            ControlloOperazione.Top = DistanzaDalBordoSuperiore_internal
        Else
            For i = 0 To Me.Controls.Count - 1
                AltezzaLista = AltezzaLista + Me.Controls.Item(i).Height
            Next
            ControlloOperazione.Top = AltezzaLista + DistanzaDalBordoSuperiore_internal
        End If

        ControlloOperazione.Left = DistanzaDalBordoSinistro_internal


        ' When the list already has children, each one is cast to
        ' ListaOperazioniControlloContenuto_virtual and checked for OPERAZIONE_START before the
        ' new control is added.
        If Me.Controls.Count = 0 Then
            Me.Controls.Add(ControlloOperazione)
            RicalcolaEImpostaNuovaAltezzaListaControlliInterna()
        Else
            For i = 0 To Me.Controls.Count - 1
                If CType(Me.Controls.Item(i), ListaOperazioniControlloContenuto_virtual).TipoControllo = TipoOperazionePianoOperativo.OPERAZIONE_START Then
                    ' On a duplicate start, the new control is returned without being added to the
                    ' list, and the height is not recalculated.
                    MsgBox(My.Resources.La_bozza_contiene_già_un_punto_di_avvio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Return ControlloOperazione
                End If
            Next
            Me.Controls.Add(ControlloOperazione)
            RicalcolaEImpostaNuovaAltezzaListaControlliInterna()
        End If
        Return ControlloOperazione
    End Function


    ''' <summary>
    ''' Builds a ticket operation from the saved values and appends it below the existing children.
    ''' The caller chooses the index here, not the child count.
    ''' </summary>
    Public Function AggiungiOggettoControlloTicketIT(IndiceOggetto As Integer,
                                                     TitoloOperazione As String,
                                                     NoteOperazione As String,
                                                     SIDTipoProblema1 As Guid,
                                                     SIDTipoProblema2 As Guid,
                                                     SIDTipoProblema3 As Guid,
                                                     SwCompatibileConServiziEnterprise As Boolean,
                                                     SwCompatibileConPostazioni As Boolean,
                                                     SwCompatibileConPostazioniOggettiHardwareContenuti As Boolean,
                                                     SwCompatibileConOggettiHardware As Boolean,
                                                     TipoOggetto As TipoOggettoOperazionePianoOperativo,
                                                     SIDOggetto As Guid,
                                                     SwContrattoNessunContratto As Boolean,
                                                     SwContrattoUsaContrattoPredefinitoOggetto As Boolean,
                                                     SwContrattoSpecificaUnContratto As Boolean,
                                                     SIDContratto As Guid,
                                                     SIDPriorità As Guid,
                                                     SIDCopertura As Guid,
                                                     SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto As Boolean,
                                                     SwGruppoSupportoSpecificaUnGruppoSupporto As Boolean,
                                                     SIDTipoGruppoSupporto1 As Guid,
                                                     SIDTipoGruppoSupporto2 As Guid,
                                                     SIDGruppoSupporto As Guid) As ListaOperazioniControlloContenuto_virtual

        Dim i As Integer = 0
        Dim ControlloOperazione As ListaOperazioniControlloContenuto_virtual
        Dim AltezzaLista As Integer = 0
        ' The connection fields saved by CaricaDati come first, followed by the caller's ticket
        ' settings in the constructor's order.
        ControlloOperazione = New ListaOperazioniControlloContenutoTicketIT(IndiceOggetto, NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, TitoloOperazione, NoteOperazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SwCompatibileConServiziEnterprise, SwCompatibileConPostazioni, SwCompatibileConPostazioniOggettiHardwareContenuti, SwCompatibileConOggettiHardware, TipoOggetto, SIDOggetto, SwContrattoNessunContratto, SwContrattoUsaContrattoPredefinitoOggetto, SwContrattoSpecificaUnContratto, SIDContratto, SIDPriorità, SIDCopertura, SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto, SwGruppoSupportoSpecificaUnGruppoSupporto, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)
        AddHandler ControlloOperazione.ValoriModificati, AddressOf HANDLER_ValoriModificati
        AddHandler ControlloOperazione.AggiungiOperazioneNuova, AddressOf HANDLER_AggiungiOperazioneNuova
        AddHandler ControlloOperazione.AggiungiOperazioneEsistente, AddressOf HANDLER_AggiungiOperazioneEsistente
        ' Unlike the start control, ticket operations also get delete, move-up and move-down
        ' handlers.
        AddHandler ControlloOperazione.RichiestaEliminaOperazioneConRenumber, AddressOf HANDLER_RichiestaEliminaOperazioneConRenumber
        AddHandler ControlloOperazione.RichiestaRimozioneCollegamentoOperazioneSenzaRenumber, AddressOf HANDLER_RichiestaRimozioneCollegamentoOperazioneSenzaRenumber
        AddHandler ControlloOperazione.SpostaSùOperazione, AddressOf HANDLER_SpostaSùOperazione
        AddHandler ControlloOperazione.SpostaGiùOperazione, AddressOf HANDLER_SpostaGiùOperazione
        AltezzaControlloNellaLista_internal = ControlloOperazione.Height
        LarghezzaControlloNellaLista_internal = ControlloOperazione.Width

        ' Same stacking rule as for the start control, using the margins that
        ' AggiungiOggettoControlloIniziale stored earlier.
        If Me.Controls.Count = 0 Then
            ControlloOperazione.Top = DistanzaDalBordoSuperiore_internal
        Else
            For i = 0 To Me.Controls.Count - 1
                AltezzaLista = AltezzaLista + Me.Controls.Item(i).Height
            Next
            ControlloOperazione.Top = AltezzaLista + DistanzaDalBordoSuperiore_internal
        End If

        ControlloOperazione.Left = DistanzaDalBordoSinistro_internal

        ' No height recalculation happens here, so widths and the scroll-bar state stay as they
        ' were until RicalcolaEImpostaNuovaAltezzaListaControlliInterna is called.
        Me.Controls.Add(ControlloOperazione)
        Return ControlloOperazione
    End Function


    ''' <summary>
    ''' Sets each child to the list's width minus 5, then sizes the list to its content or to the
    ''' parent, whichever is larger. It raises exactly one of the two scroll-bar events on each
    ''' call.
    ''' </summary>
    Public Sub RicalcolaEImpostaNuovaAltezzaListaControlliInterna()
        Dim i As Integer = 0
        Dim ControlloOperazione As ListaOperazioniControlloContenuto_virtual
        Dim AltezzaLista As Integer = 0

        ' Content height is the sum of child heights plus the top margin counted twice: three
        ' children of 100 with a margin of 10 give 320.
        If Me.Controls.Count > 0 Then
            For i = 0 To Me.Controls.Count - 1
                ControlloOperazione = CType(Me.Controls.Item(i), ListaOperazioniControlloContenuto_virtual)
                ControlloOperazione.Width = Me.Width - 5
                AltezzaLista = AltezzaLista + ControlloOperazione.Height
            Next
            AltezzaLista = AltezzaLista + (DistanzaDalBordoSuperiore_internal * 2)
        Else
            ' An empty list simply takes the parent's height, so it falls into the hide branch
            ' below. Parent is read on both paths, so the control must already be inside a
            ' container.
            AltezzaLista = Parent.Height
        End If

        ' With a parent 250 high, the 320 from the example above makes the list 320 high and
        ' raises the show event; a total of 200 would make it 250 and raise the hide event.
        If AltezzaLista > Parent.Height Then
            Me.Height = AltezzaLista
            RaiseEvent ListaControlliControlloScorrevole_MostraVerticalScrollBar(AltezzaLista)
        Else
            Me.Height = Parent.Height
            RaiseEvent ListaControlliControlloScorrevole_NascondiVerticalScrollBar()
        End If

    End Sub

    ''' <summary>
    ''' Removes every child but does not recalculate the height or raise ValoriModificati.
    ''' </summary>
    Public Sub EliminaTuttiIControlli()
        Me.Controls.Clear()
    End Sub

#Region "Handler"
    Private Sub ListaOperazioniControlloScorrevole_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Forwards a child's change notification unchanged to the list's owner.
    ''' </summary>
    Public Sub HANDLER_ValoriModificati()
        RaiseEvent ListaControlliControlloScorrevole_ValoriModificati()
    End Sub

    ''' <summary>
    ''' Handles a child's request to create a new operation linked from it. Builds the target
    ''' control, appends it at the bottom, records the incoming link from the source code on the new
    ''' control, and then resizes the list.
    ''' </summary>
    Public Sub HANDLER_AggiungiOperazioneNuova(sender As ListaOperazioniControlloContenuto_virtual,
                                               CodiceOperazioneFrom As Integer,
                                               TitoloOperazioneFrom As String,
                                               SIDTipoSoluzione1OperazioneFrom As Guid,
                                               SIDTipoSoluzione2OperazioneFrom As Guid,
                                               SIDTipoSoluzione3OperazioneFrom As Guid,
                                               TipoOperazioneDaAggiungere As TipoOperazionePianoOperativo,
                                               TitoloOperazioneGoTo As String,
                                               NoteOperazioneGoTo As String,
                                               SIDTipoProblema1OperazioneGoto As Guid,
                                               SIDTipoProblema2OperazioneGoTo As Guid,
                                               SIDTipoProblema3OperazioneGoTo As Guid,
                                               SwCompatibileConServiziEnterprise As Boolean,
                                               SwCompatibileConPostazioni As Boolean,
                                               SwCompatibileConPostazioniOggettiHardwareContenuti As Boolean,
                                               SwCompatibileConOggettiHardware As Boolean,
                                               TipoOggettoOperazioneGoTo As TipoOggettoOperazionePianoOperativo,
                                               SIDOggettoOperazioneGoTo As Guid,
                                               SwContrattoNessunContrattoOperazioneGoTo As Boolean,
                                               SwContrattoUsaContrattoPredefinitoOggettoOperazioneGoTo As Boolean,
                                               SwContrattoSpecificaUnContrattoOperazioneGoTo As Boolean,
                                               SIDContrattoOperazioneGoTo As Guid,
                                               SIDPrioritàOperazioneGoTo As Guid,
                                               SIDCoperturaOperazioneGoTo As Guid,
                                               SwGruppoSupportoUsaGruppoSupportoPredefinitoOggettoOperazioneGoto As Boolean,
                                               SwGruppoSupportoSpecificaUnGruppoSupportoOperazioneGoTo As Boolean,
                                               SIDTipoGruppoSupporto1OperazioneGoTo As Guid,
                                               SIDTipoGruppoSupporto2OperazioneGoTo As Guid,
                                               SIDGruppoSupportoOperazioneGoTo As Guid)

        Dim i As Integer = 0
        Dim AltezzaLista As Integer = 0

        Dim ControlloOperazioneGoTo As ListaOperazioniControlloContenuto_virtual = Nothing


        ' Of the TipoOperazionePianoOperativo values, the Select builds a control only for
        ' OPERAZIONE_TICKET_IT.
        Select Case TipoOperazioneDaAggiungere
            Case TipoOperazionePianoOperativo.OPERAZIONE_TICKET_IT

                    ' The new index is the current child count, so codes follow the order of
                    ' addition: a list holding the start control and two operations gives the new
                    ' one index 3.
                    ControlloOperazioneGoTo = New ListaOperazioniControlloContenutoTicketIT(Me.Controls.Count,
                                                                                            NomeServer_internal,
                                                                                            NomeDatabase_internal,
                                                                                            ConnectionTimeOut_internal,
                                                                                            SIDOrganizzazione_internal,
                                                                                            TitoloOperazioneGoTo,
                                                                                            NoteOperazioneGoTo,
                                                                                            SIDTipoProblema1OperazioneGoto,
                                                                                            SIDTipoProblema2OperazioneGoTo,
                                                                                            SIDTipoProblema3OperazioneGoTo,
                                                                                            SwCompatibileConServiziEnterprise,
                                                                                            SwCompatibileConPostazioni,
                                                                                            SwCompatibileConPostazioniOggettiHardwareContenuti,
                                                                                            SwCompatibileConOggettiHardware,
                                                                                            TipoOggettoOperazioneGoTo,
                                                                                            SIDOggettoOperazioneGoTo,
                                                                                            SwContrattoNessunContrattoOperazioneGoTo,
                                                                                            SwContrattoUsaContrattoPredefinitoOggettoOperazioneGoTo,
                                                                                            SwContrattoSpecificaUnContrattoOperazioneGoTo,
                                                                                            SIDContrattoOperazioneGoTo,
                                                                                            SIDPrioritàOperazioneGoTo,
                                                                                            SIDCoperturaOperazioneGoTo,
                                                                                            SwGruppoSupportoUsaGruppoSupportoPredefinitoOggettoOperazioneGoto,
                                                                                            SwGruppoSupportoSpecificaUnGruppoSupportoOperazioneGoTo,
                                                                                            SIDTipoGruppoSupporto1OperazioneGoTo,
                                                                                            SIDTipoGruppoSupporto2OperazioneGoTo,
                                                                                            SIDGruppoSupportoOperazioneGoTo)

        End Select
        ' Operations created here get the full set of handlers, including rename.
        AddHandler ControlloOperazioneGoTo.ValoriModificati, AddressOf HANDLER_ValoriModificati
        AddHandler ControlloOperazioneGoTo.AggiungiOperazioneNuova, AddressOf HANDLER_AggiungiOperazioneNuova
        AddHandler ControlloOperazioneGoTo.RichiestaEliminaOperazioneConRenumber, AddressOf HANDLER_RichiestaEliminaOperazioneConRenumber
        AddHandler ControlloOperazioneGoTo.AggiungiOperazioneEsistente, AddressOf HANDLER_AggiungiOperazioneEsistente
        AddHandler ControlloOperazioneGoTo.RichiestaRimozioneCollegamentoOperazioneSenzaRenumber, AddressOf HANDLER_RichiestaRimozioneCollegamentoOperazioneSenzaRenumber
        AddHandler ControlloOperazioneGoTo.RichiestaRinominaOperazione, AddressOf HANDLER_RichiestaRinominaOperazione
        AddHandler ControlloOperazioneGoTo.SpostaSùOperazione, AddressOf HANDLER_SpostaSùOperazione
        AddHandler ControlloOperazioneGoTo.SpostaGiùOperazione, AddressOf HANDLER_SpostaGiùOperazione
        AltezzaControlloNellaLista_internal = ControlloOperazioneGoTo.Height
        LarghezzaControlloNellaLista_internal = ControlloOperazioneGoTo.Width

        ' The new operation is stacked below all existing children, using the same rule as the
        ' other add methods.
        If Me.Controls.Count = 0 Then
            ControlloOperazioneGoTo.Top = DistanzaDalBordoSuperiore_internal
        Else
            For i = 0 To Me.Controls.Count - 1
                AltezzaLista = AltezzaLista + Me.Controls.Item(i).Height
            Next
            ControlloOperazioneGoTo.Top = AltezzaLista + DistanzaDalBordoSuperiore_internal
        End If

        ControlloOperazioneGoTo.Left = DistanzaDalBordoSinistro_internal
        ' The control is added before the link is recorded, so the change event and
        ' AggiungiOperazioneFrom already see it as part of the list.
        Me.Controls.Add(ControlloOperazioneGoTo)

        RaiseEvent ListaControlliControlloScorrevole_ValoriModificati()

        ' The link is stored on the target side as an incoming entry, carrying the source code,
        ' the source title and the three solution-type ids.
        ControlloOperazioneGoTo.AggiungiOperazioneFrom(CodiceOperazioneFrom, TitoloOperazioneFrom, SIDTipoSoluzione1OperazioneFrom, SIDTipoSoluzione2OperazioneFrom, SIDTipoSoluzione3OperazioneFrom)
        RicalcolaEImpostaNuovaAltezzaListaControlliInterna()
    End Sub
    ''' <summary>
    ''' Adds an incoming link to an operation that already exists, found by its code. If no child
    ''' has that code, nothing changes and no event is raised.
    ''' </summary>
    Public Sub HANDLER_AggiungiOperazioneEsistente(CodiceOperazioneFrom As Integer,
                                                   TitoloOperazioneFrom As String,
                                                   SIDTipoSoluzione1OperazioneFrom As Guid,
                                                   SIDTipoSoluzione2OperazioneFrom As Guid,
                                                   SIDTipoSoluzione3OperazioneFrom As Guid,
                                                   CodiceOperazioneGoTo As Integer)
        Dim ControlloOperazioneGoTo As ListaOperazioniControlloContenuto_virtual
        ' The typed For Each variable casts each child to
        ' ListaOperazioniControlloContenuto_virtual as it goes.
        For Each ControlloOperazioneGoTo In Me.Controls
            If ControlloOperazioneGoTo.CodiceOperazione = CodiceOperazioneGoTo Then
                ControlloOperazioneGoTo.AggiungiOperazioneFrom(CodiceOperazioneFrom, TitoloOperazioneFrom, SIDTipoSoluzione1OperazioneFrom, SIDTipoSoluzione2OperazioneFrom, SIDTipoSoluzione3OperazioneFrom)
                ' The event is raised once for each child that matches, so duplicate codes would
                ' each get the link and each raise the event.
                RaiseEvent ListaControlliControlloScorrevole_ValoriModificati()
            End If
        Next
    End Sub

    ''' <summary>
    ''' After the user confirms, asks the target operation to drop its incoming link from the
    ''' source. The outgoing side on the source is cleared only if the target returns True.
    ''' </summary>
    Public Sub HANDLER_RichiestaRimozioneCollegamentoOperazioneSenzaRenumber(CodiceOperazioneFrom As Integer,
                                                                             SIDTipoSoluzione1OperazioneFrom As Guid,
                                                                             SIDTipoSoluzione2OperazioneFrom As Guid,
                                                                             SIDTipoSoluzione3OperazioneFrom As Guid,
                                                                             CodiceOperazioneGoTo As Integer)
        Dim ControlloOperazioneGoTo As ListaOperazioniControlloContenuto_virtual
        Dim ControlloOperazioneFrom As ListaOperazioniControlloContenuto_virtual

        ' If the user answers No, neither side is touched.
        If MsgBox(My.Resources.Confermi_la_rimozione_del_collegamento, MsgBoxStyle.Question Or vbYesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            For Each ControlloOperazioneGoTo In Me.Controls
                If ControlloOperazioneGoTo.CodiceOperazione = CodiceOperazioneGoTo Then
                    ' The target's Boolean result decides whether the source side is updated, so a
                    ' refused request leaves both ends unchanged.
                    If ControlloOperazioneGoTo.RichiediRimozioneCollegamentoOperazioneFrom(CodiceOperazioneFrom,
                                                                                           SIDTipoSoluzione1OperazioneFrom,
                                                                                           SIDTipoSoluzione2OperazioneFrom,
                                                                                           SIDTipoSoluzione3OperazioneFrom,
                                                                                           CodiceOperazioneGoTo) Then
                        ' The outgoing link is removed from the child whose code equals the source
                        ' code; the change event and confirmation message appear once per matching
                        ' child.
                        For Each ControlloOperazioneFrom In Me.Controls
                            If ControlloOperazioneFrom.CodiceOperazione = CodiceOperazioneFrom Then
                                ControlloOperazioneFrom.RimuoviCollegamentoOperazioneGoToSenzaRenumber(SIDTipoSoluzione1OperazioneFrom,
                                                                                                       SIDTipoSoluzione2OperazioneFrom,
                                                                                                       SIDTipoSoluzione3OperazioneFrom,
                                                                                                       CodiceOperazioneGoTo)
                                RaiseEvent ListaControlliControlloScorrevole_ValoriModificati()
                                MsgBox(My.Resources.Il_collegamento_è_stato_rimosso, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                            End If
                        Next
                    End If
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Sends the new title to every child, not only the renamed one, so each can update its own
    ''' copies of that operation's title in its incoming and outgoing lists.
    ''' </summary>
    Public Sub HANDLER_RichiestaRinominaOperazione(CodiceOperazione As Integer,
                                                    NuovoTitoloOperazione As String)
        Dim ControlloOperazioneGoTo As ListaOperazioniControlloContenuto_virtual

        For Each ControlloOperazioneGoTo In Me.Controls
            ControlloOperazioneGoTo.EseguiRinominaOperazioneNeiControlliFromEGoTo(CodiceOperazione, NuovoTitoloOperazione)
        Next

        RaiseEvent ListaControlliControlloScorrevole_ValoriModificati()
    End Sub
    ''' <summary>
    ''' Deletes an operation by code: it closes the gap in the layout, removes the control, lets
    ''' every remaining child drop links to the deleted code, and reconnects orphaned operations to
    ''' the start control.
    ''' </summary>
    Public Sub HANDLER_RichiestaEliminaOperazioneConRenumber(CodiceOperazioneDaEliminare As Integer)
        Dim ControlloOperazioneDaRimuovere As ListaOperazioniControlloContenuto_virtual = Nothing
        Dim ControlloOperazioneGoToDaVerificare As ListaOperazioniControlloContenuto_virtual
        Dim ControlloOperazioneDaRimuoverePresente As Boolean = False
        ' Controls(0) is read before the confirmation, so the list must not be empty. The first
        ' child is then treated as the starting point for reconnecting orphans.
        Dim ControlloOperazionePartenzaIniziale As ListaOperazioniControlloContenuto_virtual = CType(Me.Controls(0), ListaOperazioniControlloContenuto_virtual)

        If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_oggetto, MsgBoxStyle.Question Or vbYesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' Only the first child with the requested code is taken; if none has it, the not-found
            ' message is shown and nothing changes.
            For Each ControlloOperazioneGoToDaVerificare In Me.Controls
                If ControlloOperazioneGoToDaVerificare.CodiceOperazione = CodiceOperazioneDaEliminare Then
                    ControlloOperazioneDaRimuoverePresente = True
                    ControlloOperazioneDaRimuovere = ControlloOperazioneGoToDaVerificare
                    Exit For
                End If
            Next
            If ControlloOperazioneDaRimuoverePresente Then

                ' Every child below the removed one moves up by its height. With children of
                ' height 80 and the removed one at Top 90, the child at 170 moves to 90.
                For Each ControlloOperazioneGoToDaVerificare In Me.Controls
                    If ControlloOperazioneGoToDaVerificare.Top > ControlloOperazioneDaRimuovere.Top Then
                        ControlloOperazioneGoToDaVerificare.Top = ControlloOperazioneGoToDaVerificare.Top - ControlloOperazioneDaRimuovere.Height
                    End If
                Next

                ' The list height is not recalculated after the removal.
                Me.Controls.Remove(ControlloOperazioneDaRimuovere)
                RaiseEvent ListaControlliControlloScorrevole_ValoriModificati()

                ' The control is already gone at this point, so only the remaining children
                ' process the deleted code.
                For Each ControlloOperazioneGoToDaVerificare In Me.Controls
                    ControlloOperazioneGoToDaVerificare.RimuoviCollegamentiOperazioneEliminataConRenumber(CodiceOperazioneDaEliminare)
                Next

                ' The child with code 0 is skipped. Any other child whose incoming list is now
                ' empty is linked from code 0, with the AVVIO title and null solution ids.
                For Each ControlloOperazioneGoToDaVerificare In Me.Controls
                    If ControlloOperazioneGoToDaVerificare.CodiceOperazione <> 0 Then
                        If ControlloOperazioneGoToDaVerificare.MappaOperazioniControlloVirtuale_internal.ListaOperazioniFrom.Count = 0 Then
                            MsgBox(My.Resources.L_operazione & " " & CStr(ControlloOperazioneGoToDaVerificare.CodiceOperazione) & " - [" & _
                                   ControlloOperazioneGoToDaVerificare.TitoloOperazione & "] " & My.Resources.non_ha_più_punti_di_ingresso_e_quindi_partirà_all_avvio_del_Piano_Operativo, MsgBoxStyle.OkOnly)
                            ' The link is written on both sides: as an incoming entry on the
                            ' orphan here, and as an outgoing entry on the first child in the next
                            ' call.
                            ControlloOperazioneGoToDaVerificare.AggiungiOperazioneFrom(0, My.Resources.AVVIO, GUID_NULLO, GUID_NULLO, GUID_NULLO)
                            ControlloOperazionePartenzaIniziale.AggiungiOperazioneGoToSenzaWizard(GUID_NULLO, GUID_NULLO, GUID_NULLO, ControlloOperazioneGoToDaVerificare.CodiceOperazione, ControlloOperazioneGoToDaVerificare.TitoloOperazione)
                        End If
                    End If
                Next
            Else
                MsgBox(My.Resources.L_operazione_non_esiste, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Moves an operation one place up by swapping its code and vertical position with those of the
    ''' operation whose code is one lower, then rewrites the references held by every child.
    ''' </summary>
    Public Sub HANDLER_SpostaSùOperazione(CodiceOperazione As Integer)
        Dim ControlloOperazioneDaSpostare As ListaOperazioniControlloContenuto_virtual = Nothing
        Dim ControlloOperazioneDestinazione As ListaOperazioniControlloContenuto_virtual = Nothing
        Dim ControlloOperazioneDaSpostarePresente As Boolean = False
        Dim ControlloOperazioneDestinazionePresente As Boolean = False
        Dim IndiceOperazioneDaSpostare As Integer = CodiceOperazione
        ' For CodiceOperazione 3, the destination is 2: the moved control ends up with code 2, and
        ' the one it swaps with gets 3.
        Dim IndiceOperazioneDestinazione As Integer = CodiceOperazione - 1

        Dim IndiceOperazioneDaSpostareNuovo As Integer = IndiceOperazioneDestinazione
        Dim IndiceOperazioneDestinazioneNuovo As Integer = IndiceOperazioneDaSpostare

        Dim Top As Integer = 0

        ' Codes 1 and below are refused, because the step above 1 would reach code 0.
        If CodiceOperazione <= 1 Then
            MsgBox(My.Resources.Impossibile_spostare_in_alto_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If

        ' Both lookups run over all children; if a code appears more than once, the last match
        ' wins.
        For Each ControlloOperazioneGoToDaVerificare As ListaOperazioniControlloContenuto_virtual In Me.Controls
            If ControlloOperazioneGoToDaVerificare.CodiceOperazione = IndiceOperazioneDaSpostare Then
                ControlloOperazioneDaSpostarePresente = True
                ControlloOperazioneDaSpostare = ControlloOperazioneGoToDaVerificare
            End If
            If ControlloOperazioneGoToDaVerificare.CodiceOperazione = IndiceOperazioneDestinazione Then
                ControlloOperazioneDestinazionePresente = True
                ControlloOperazioneDestinazione = ControlloOperazioneGoToDaVerificare
            End If
        Next

        If ControlloOperazioneDaSpostarePresente = True And ControlloOperazioneDestinazionePresente = True Then

            ' The two Top values are swapped through a temporary, so the controls trade places
            ' without any other child moving.
            Top = ControlloOperazioneDestinazione.Top

            ControlloOperazioneDestinazione.Top = ControlloOperazioneDaSpostare.Top
            ControlloOperazioneDestinazione.CodiceOperazione = IndiceOperazioneDestinazioneNuovo

            ControlloOperazioneDaSpostare.Top = Top
            ControlloOperazioneDaSpostare.CodiceOperazione = IndiceOperazioneDaSpostareNuovo

            ' The reference update runs in three passes through -1: the moved control's old code
            ' becomes -1, the destination's old code becomes its new code, then -1 becomes the
            ' moved control's new code. For 3↔2 this means 3→-1, 2→3, -1→2, so references to the
            ' two codes never get merged.
            For Each ControlloOperazioneGoToDaVerificare As ListaOperazioniControlloContenuto_virtual In Me.Controls
                ControlloOperazioneGoToDaVerificare.ModificaCodiceOperazione(IndiceOperazioneDaSpostare, -1)
            Next

            For Each ControlloOperazioneGoToDaVerificare As ListaOperazioniControlloContenuto_virtual In Me.Controls
                ControlloOperazioneGoToDaVerificare.ModificaCodiceOperazione(IndiceOperazioneDestinazione, IndiceOperazioneDestinazioneNuovo)
            Next

            ' Each pass visits every child before the next pass starts, which the swap through -1
            ' depends on.
            For Each ControlloOperazioneGoToDaVerificare As ListaOperazioniControlloContenuto_virtual In Me.Controls
                ControlloOperazioneGoToDaVerificare.ModificaCodiceOperazione(-1, IndiceOperazioneDaSpostareNuovo)
            Next

            RaiseEvent ListaControlliControlloScorrevole_ValoriModificati()

        Else
            ' When either lookup fails, nothing has changed yet, and a separate message is shown
            ' for each missing side.
            If ControlloOperazioneDaSpostarePresente = False Then
                MsgBox(My.Resources.L_operazione_sorgente_non_esiste, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            If ControlloOperazioneDestinazionePresente = False Then
                MsgBox(My.Resources.L_operazione_destinazione_non_esiste, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Moves an operation one place down with the same swap and three-pass renumbering as the
    ''' move-up handler, pairing it with the operation whose code is one higher.
    ''' </summary>
    Public Sub HANDLER_SpostaGiùOperazione(CodiceOperazione As Integer)
        Dim ControlloOperazioneDaSpostare As ListaOperazioniControlloContenuto_virtual = Nothing
        Dim ControlloOperazioneDestinazione As ListaOperazioniControlloContenuto_virtual = Nothing
        Dim ControlloOperazioneDaSpostarePresente As Boolean = False
        Dim ControlloOperazioneDestinazionePresente As Boolean = False
        Dim IndiceOperazioneDaSpostare As Integer = CodiceOperazione
        ' For CodiceOperazione 2, the destination is 3: afterwards the moved control holds code 3
        ' and the other holds 2.
        Dim IndiceOperazioneDestinazione As Integer = CodiceOperazione + 1

        Dim IndiceOperazioneDaSpostareNuovo As Integer = IndiceOperazioneDestinazione
        Dim IndiceOperazioneDestinazioneNuovo As Integer = IndiceOperazioneDaSpostare

        Dim Top As Integer = 0

        ' The limit comes from the child count: with five children (codes 0 to 4), code 4 is
        ' refused, and code 3 can still move down to 4.
        If CodiceOperazione >= Me.Controls.Count - 1 Then
            MsgBox(My.Resources.Impossibile_spostare_in_basso_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If

        For Each ControlloOperazioneGoToDaVerificare As ListaOperazioniControlloContenuto_virtual In Me.Controls
            If ControlloOperazioneGoToDaVerificare.CodiceOperazione = IndiceOperazioneDaSpostare Then
                ControlloOperazioneDaSpostarePresente = True
                ControlloOperazioneDaSpostare = ControlloOperazioneGoToDaVerificare
            End If
            If ControlloOperazioneGoToDaVerificare.CodiceOperazione = IndiceOperazioneDestinazione Then
                ControlloOperazioneDestinazionePresente = True
                ControlloOperazioneDestinazione = ControlloOperazioneGoToDaVerificare
            End If
        Next

        ' Positions and codes change only once both controls have been found.
        If ControlloOperazioneDaSpostarePresente = True And ControlloOperazioneDestinazionePresente = True Then

            Top = ControlloOperazioneDestinazione.Top

            ControlloOperazioneDestinazione.Top = ControlloOperazioneDaSpostare.Top
            ControlloOperazioneDestinazione.CodiceOperazione = IndiceOperazioneDestinazioneNuovo

            ControlloOperazioneDaSpostare.Top = Top
            ControlloOperazioneDaSpostare.CodiceOperazione = IndiceOperazioneDaSpostareNuovo

            ' Same three passes as in the move-up handler: the moved code goes to -1, the
            ' destination code takes the moved code's old value, and -1 then becomes the new code.
            For Each ControlloOperazioneGoToDaVerificare As ListaOperazioniControlloContenuto_virtual In Me.Controls
                ControlloOperazioneGoToDaVerificare.ModificaCodiceOperazione(IndiceOperazioneDaSpostare, -1)
            Next

            For Each ControlloOperazioneGoToDaVerificare As ListaOperazioniControlloContenuto_virtual In Me.Controls
                ControlloOperazioneGoToDaVerificare.ModificaCodiceOperazione(IndiceOperazioneDestinazione, IndiceOperazioneDestinazioneNuovo)
            Next

            For Each ControlloOperazioneGoToDaVerificare As ListaOperazioniControlloContenuto_virtual In Me.Controls
                ControlloOperazioneGoToDaVerificare.ModificaCodiceOperazione(-1, IndiceOperazioneDaSpostareNuovo)
            Next

            RaiseEvent ListaControlliControlloScorrevole_ValoriModificati()

        Else
            If ControlloOperazioneDaSpostarePresente = False Then
                MsgBox(My.Resources.L_operazione_sorgente_non_esiste, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            If ControlloOperazioneDestinazionePresente = False Then
                MsgBox(My.Resources.L_operazione_destinazione_non_esiste, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            Exit Sub
        End If
    End Sub
#End Region

End Class
