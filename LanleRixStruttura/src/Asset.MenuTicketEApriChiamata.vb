' Handles the asset tree's context-menu commands that open a new support ticket for the selected
' node or list its open or closed tickets. Each handler reads its context from the selected node's
' Tag through late binding and picks a routine by the database version stored there. Every
' ApriChiamata routine follows the same order: count the calls already open for the object, ask
' for confirmation when that count is positive, show a version-specific new-call form, and then
' show the properties form of the call it created. The 3.5 routines also resolve the object's
' owning organization and receive created calls as a list, while older ones receive a single
' numeric call id.
Imports LanleRix.Interfaccia
Imports LanleRix.ModuliComuni
Imports LanleRix.Forms

Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRix.Geografico
Imports LanleRix.IconeHardware
Imports System.ServiceProcess
Imports BrariDex
Imports LanleRix.GestioneDocumenti
Imports LanleRix.Script.MetodiRemoti
Imports LanleRix.Manutenzioni


Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Gestione Menu Albero "


    ''' <summary>
    ''' Reads server, database, organization, node type and version from the selected node's Tag, so
    ''' a node must be selected and its Tag must expose those members. It then stops if the
    ''' organization is blocked, works out which object the ticket is for, and passes control to the
    ''' routine for the database version.
    ''' </summary>
    Private Sub CTMenuStripAssetCreaTicket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CTMenuStripAssetCreaTicket.Click
        ' Processes pending window messages before the database round trips below block the UI
        ' thread.
        Application.DoEvents()
        Dim TipoNodoStruttura As StoredProcedures.TipoNodoAlberoStruttura = Nothing
        Dim ThisNodo As New TreeNode
        Dim NomeServer As String
        Dim NomeDatabase As String
        Dim SIDOrganizzazione As Guid
        Dim SIDOggetto As Guid
        Dim VersioneDatabase As Version
        ' Stays OGGETTO_HARDWARE when the node type matches none of the cases below; only the 3.5
        ' routines receive it.
        Dim TipoOggettoChiamata As TipoOggettoChiamata = StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ThisNodo = Albero.SelectedNode

        ' The Tag members are resolved at run time, so a Tag object without these members fails
        ' here and not at compile time.
        TipoNodoStruttura = ThisNodo.Tag.TipoNodo
        VersioneDatabase = ThisNodo.Tag.VersioneDataBase
        NomeServer = ThisNodo.Tag.NomeServer
        NomeDatabase = ThisNodo.Tag.NomeDataBase
        SIDOrganizzazione = ThisNodo.Tag.SIDOrganizzazione

        ' A blocked organization ends the command with no message from this handler and no dialog
        ' shown.
        If SP.InfoOrganizzazioneBloccata(NomeServer, NomeDatabase, SIDOrganizzazione) = True Then
            Exit Sub
        End If
        ' The return value is discarded, so a suspended organization does not stop ticket creation
        ' here.
        SP.InfoOrganizzazioneSospesa(NomeServer, NomeDatabase, SIDOrganizzazione)

        ' Maps the node type to the kind of object the ticket is about and to the Tag member
        ' holding its id. Any other node type leaves SIDOggetto at its default value and the type
        ' at OGGETTO_HARDWARE.
        Select Case TipoNodoStruttura

            Case StoredProcedures.TipoNodoAlberoStruttura.WebVirtualDirectory

                TipoOggettoChiamata = StoredProcedures.TipoOggettoChiamata.POSTAZIONE
                SIDOggetto = ThisNodo.Tag.SIDPostazione

            Case StoredProcedures.TipoNodoAlberoStruttura.Printer

                TipoOggettoChiamata = StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE
                SIDOggetto = ThisNodo.Tag.SIDHardware

            Case StoredProcedures.TipoNodoAlberoStruttura.ServerDirectory

                TipoOggettoChiamata = StoredProcedures.TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                SIDOggetto = ThisNodo.Tag.SIDServizioEnterprise

        End Select


        Select Case VersioneDatabase

            Case Is < New Version(3, 0, 0)
                ApriChiamata250(NomeServer, NomeDatabase, ConnectionTimeOut_internal, VersioneDatabase, SIDOrganizzazione, SIDOggetto)

            Case New Version(3, 0, 0)
                ApriChiamata300(NomeServer, NomeDatabase, ConnectionTimeOut_internal, VersioneDatabase, SIDOrganizzazione, SIDOggetto)

            Case New Version(3, 0, 1)
                ApriChiamata301(NomeServer, NomeDatabase, ConnectionTimeOut_internal, VersioneDatabase, SIDOrganizzazione, SIDOggetto)

            Case New Version(3, 0, 2) To New Version(3, 0, 3)
                ApriChiamata302(NomeServer, NomeDatabase, ConnectionTimeOut_internal, VersioneDatabase, SIDOrganizzazione, SIDOggetto)

            Case New Version(3, 5, 0)
                ApriChiamata350(NomeServer, NomeDatabase, ConnectionTimeOut_internal, VersioneDatabase, SIDOrganizzazione, SIDOggetto, TipoOggettoChiamata)

            Case Else
                ApriChiamata351(NomeServer, NomeDatabase, ConnectionTimeOut_internal, VersioneDatabase, SIDOrganizzazione, SIDOggetto, TipoOggettoChiamata)

        End Select

    End Sub

    ''' <summary>
    ''' Flow for databases older than 3.0: confirm when calls are already open, create the call with
    ''' FormNuovaChiamata250, then offer to finish it in FormProprietàChiamata250. SIDHardware is
    ''' whatever id the menu handler chose for the node.
    ''' </summary>
    Private Sub ApriChiamata250(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                ByVal ConnectionTimeOut As Short, _
                                ByVal VersioneDatabase As Version, _
                                ByVal SIDOrganizzazione As Guid, _
                                ByVal SIDHardware As Guid)

        Dim StatoInizializzazione As Short = 0
        Dim SIDChiamata As Long = 0
        Dim ris As DialogResult
        Dim chiamate_aperte As Integer = 0
        ' The SP object is created only for this one count. The code reads -1 as a failed count
        ' and 0 or more as the number of open calls.
        chiamate_aperte = (New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)).ContaChiamateGiàApertePerOggetto(NomeServer, NomeDatabase, SIDOrganizzazione, SIDHardware)
        ' A value of -1 blocks, 0 goes on without asking, and a positive count asks the user. Any
        ' other negative value matches no case, so ris keeps its default None and the Yes test
        ' below fails.
        Select Case chiamate_aperte
            Case -1
                ' MsgBoxResult and DialogResult give Yes and No the same numeric values, which is
                ' why the two enums can be mixed in ris.
                ris = MsgBoxResult.No
            Case 0
                ris = MsgBoxResult.Yes
            Case Is > 0
                If chiamate_aperte = 1 Then
                    ' A count of 1 gets the singular message. A count such as 3 is joined into the
                    ' plural text with single spaces around the number.
                    ris = MsgBox(My.Resources.L_oggetto_selezionato_ha_già_una_chiamata_aperta_Vuoi_procedere_ugualmente, CType(MsgBoxStyle.YesNo + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)
                Else
                    ris = MsgBox(My.Resources.L_oggetto_selezionato_ha_già & " " & chiamate_aperte & " " & My.Resources.chiamate_aperte_Vuoi_procedere_ugualmente, CType(MsgBoxStyle.YesNo + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)
                End If

        End Select
        If ris = MsgBoxResult.Yes Then

            ' Both values are cleared again right before the dialog, so the test after it sees
            ' only what the dialog left in them.
            StatoInizializzazione = 0
            SIDChiamata = 0
            Dim NuovaChiamata As New FormNuovaChiamata250

            ' The code takes SIDChiamata greater than zero after this dialog to mean a call was
            ' created. StatoInizializzazione is passed on to the properties form below.
            Call NuovaChiamata.ShowDialogConDati(NomeServer, NomeDatabase, _
                                                 ConnectionTimeOut_internal, VersioneDatabase, _
                                                 SIDOrganizzazione, _
                                                 SIDHardware, _
                                                 StatoInizializzazione, SIDChiamata, FormatoDataOraLunga_internal, _
                                                 FormatoDataLunga_internal)
            If SIDChiamata > 0 Then

                ' A second question lets the user stop once the call exists, without opening its
                ' details.
                ris = MsgBox(My.Resources.Vuoi_completare_la_chiamata, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), My.Resources.Apertura_di_un_ticket_di_supporto)
                If ris = MsgBoxResult.Yes Then
                    Dim VistaChiamata As New FormProprietàChiamata250

                    Call VistaChiamata.ShowDialogConDati(NomeServer, NomeDatabase, _
                                                         ConnectionTimeOut_internal, _
                                                         SIDOrganizzazione, StatoInizializzazione, _
                                                         SIDChiamata, ArrayControlliRemoti_internal, ProgressBarCaricamentoDati_internal, _
                                                         FormatoDataOraLunga_internal, FormatoDataOraBreve_internal, FormatoDataLunga_internal, FormatoDataBreve_internal)


                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same flow as ApriChiamata250 for version 3.0.0. It still creates the call with
    ''' FormNuovaChiamata250 and then shows the 3.0 properties form.
    ''' </summary>
    Private Sub ApriChiamata300(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDatabase As Version, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid)

        Dim StatoInizializzazione As Short = 0
        Dim SIDChiamata As Long = 0
        Dim ris As DialogResult
        Dim chiamate_aperte As Integer = 0
        ' Same count rule as in ApriChiamata250: -1 blocks, 0 proceeds, and a positive count asks
        ' the user.
        chiamate_aperte = (New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)).ContaChiamateGiàApertePerOggetto(NomeServer, NomeDatabase, SIDOrganizzazione, SIDHardware)
        Select Case chiamate_aperte
            Case -1
                ris = MsgBoxResult.No
            Case 0
                ris = MsgBoxResult.Yes
            Case Is > 0
                If chiamate_aperte = 1 Then
                    ris = MsgBox(My.Resources.L_oggetto_selezionato_ha_già_una_chiamata_aperta_Vuoi_procedere_ugualmente, CType(MsgBoxStyle.YesNo + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)
                Else
                    ris = MsgBox(My.Resources.L_oggetto_selezionato_ha_già & " " & chiamate_aperte & " " & My.Resources.chiamate_aperte_Vuoi_procedere_ugualmente, CType(MsgBoxStyle.YesNo + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)
                End If

        End Select
        ' Anything other than Yes, including the -1 path, skips creation entirely.
        If ris = MsgBoxResult.Yes Then

            StatoInizializzazione = 0
            SIDChiamata = 0
            Dim NuovaChiamata As New FormNuovaChiamata250

            Call NuovaChiamata.ShowDialogConDati(NomeServer, NomeDatabase, _
                                                 ConnectionTimeOut_internal, VersioneDatabase, _
                                                 SIDOrganizzazione, SIDHardware, StatoInizializzazione, _
                                                 SIDChiamata, FormatoDataOraLunga_internal, _
                                                 FormatoDataLunga_internal)
            ' Only a positive SIDChiamata left by the form leads to the follow-up question.
            If SIDChiamata > 0 Then

                ris = MsgBox(My.Resources.Vuoi_completare_la_chiamata, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), My.Resources.Apertura_di_un_ticket_di_supporto)
                If ris = MsgBoxResult.Yes Then
                    Dim VistaChiamata As New FormProprietàChiamata300
                    Call VistaChiamata.ShowDialogConDati(NomeServer, NomeDatabase, _
                                                         ConnectionTimeOut_internal, _
                                                         SIDOrganizzazione, _
                                                         StatoInizializzazione, SIDChiamata, _
                                                         ArrayControlliRemoti_internal, ProgressBarCaricamentoDati_internal, _
                                                         FormatoDataOraLunga_internal, FormatoDataOraBreve_internal, _
                                                         FormatoDataLunga_internal, FormatoDataBreve_internal)

                End If

            End If

        End If


    End Sub

    ''' <summary>
    ''' Flow for version 3.0.1. It creates the call with FormNuovaChiamata301 and shows its details
    ''' with FormProprietàChiamata300.
    ''' </summary>
    Private Sub ApriChiamata301(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDatabase As Version, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid)

        Dim StatoInizializzazione As Short = 0
        Dim SIDChiamata As Long = 0
        Dim ris As DialogResult
        Dim chiamate_aperte As Integer = 0
        ' Same count rule as in ApriChiamata250: -1 blocks, 0 proceeds, and a positive count asks
        ' the user.
        chiamate_aperte = (New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)).ContaChiamateGiàApertePerOggetto(NomeServer, NomeDatabase, SIDOrganizzazione, SIDHardware)
        Select Case chiamate_aperte
            Case -1
                ris = MsgBoxResult.No
            Case 0
                ris = MsgBoxResult.Yes
            Case Is > 0
                If chiamate_aperte = 1 Then
                    ris = MsgBox(My.Resources.L_oggetto_selezionato_ha_già_una_chiamata_aperta_Vuoi_procedere_ugualmente, CType(MsgBoxStyle.YesNo + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)
                Else
                    ris = MsgBox(My.Resources.L_oggetto_selezionato_ha_già & " " & chiamate_aperte & " " & My.Resources.chiamate_aperte_Vuoi_procedere_ugualmente, CType(MsgBoxStyle.YesNo + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)
                End If

        End Select
        ' Creation starts only on Yes, whether the user chose it or it was set for a count of
        ' zero.
        If ris = MsgBoxResult.Yes Then

            StatoInizializzazione = 0
            SIDChiamata = 0
            Dim NuovaChiamata As New FormNuovaChiamata301

            Call NuovaChiamata.ShowDialogConDati(NomeServer, NomeDatabase, _
                                                 ConnectionTimeOut_internal, VersioneDatabase, _
                                                 SIDOrganizzazione, SIDHardware, StatoInizializzazione, _
                                                 SIDChiamata, FormatoDataOraLunga_internal, _
                                                 FormatoDataLunga_internal)
            ' A SIDChiamata still at 0 after the form means no call was created, so nothing
            ' follows.
            If SIDChiamata > 0 Then

                ris = MsgBox(My.Resources.Vuoi_completare_la_chiamata, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), My.Resources.Apertura_di_un_ticket_di_supporto)
                If ris = MsgBoxResult.Yes Then
                    Dim VistaChiamata As New FormProprietàChiamata300
                    Call VistaChiamata.ShowDialogConDati(NomeServer, NomeDatabase, _
                                                         ConnectionTimeOut_internal, _
                                                         SIDOrganizzazione, StatoInizializzazione, _
                                                         SIDChiamata, ArrayControlliRemoti_internal, ProgressBarCaricamentoDati_internal, _
                                                         FormatoDataOraLunga_internal, FormatoDataOraBreve_internal, FormatoDataLunga_internal, FormatoDataBreve_internal)

                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Flow for versions 3.0.2 to 3.0.3. It uses the 302 forms for creation and details, and unlike
    ''' the older routines it also passes VersioneDatabase to the properties form.
    ''' </summary>
    Private Sub ApriChiamata302(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDatabase As Version, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid)

        Dim StatoInizializzazione As Short = 0
        Dim SIDChiamata As Long = 0
        Dim ris As DialogResult
        Dim chiamate_aperte As Integer = 0
        ' Same count rule as in ApriChiamata250: -1 blocks, 0 proceeds, and a positive count asks
        ' the user.
        chiamate_aperte = (New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)).ContaChiamateGiàApertePerOggetto(NomeServer, NomeDatabase, SIDOrganizzazione, SIDHardware)
        Select Case chiamate_aperte
            Case -1
                ris = MsgBoxResult.No
            Case 0
                ris = MsgBoxResult.Yes
            Case Is > 0
                If chiamate_aperte = 1 Then
                    ris = MsgBox(My.Resources.L_oggetto_selezionato_ha_già_una_chiamata_aperta_Vuoi_procedere_ugualmente, CType(MsgBoxStyle.YesNo + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)
                Else
                    ris = MsgBox(My.Resources.L_oggetto_selezionato_ha_già & " " & chiamate_aperte & " " & My.Resources.chiamate_aperte_Vuoi_procedere_ugualmente, CType(MsgBoxStyle.YesNo + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)
                End If

        End Select
        If ris = MsgBoxResult.Yes Then

            StatoInizializzazione = 0
            SIDChiamata = 0
            Dim NuovaChiamata As New FormNuovaChiamata302

            Call NuovaChiamata.ShowDialogConDati(NomeServer, NomeDatabase, _
                                                 ConnectionTimeOut_internal, VersioneDatabase, _
                                                 SIDOrganizzazione, SIDHardware, StatoInizializzazione, _
                                                 SIDChiamata, FormatoDataOraLunga_internal, _
                                                 FormatoDataLunga_internal)
            ' The details step is offered only when the creation form left a positive call id.
            If SIDChiamata > 0 Then

                ris = MsgBox(My.Resources.Vuoi_completare_la_chiamata, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), My.Resources.Apertura_di_un_ticket_di_supporto)
                If ris = MsgBoxResult.Yes Then
                    ' This properties form takes VersioneDatabase as an extra argument, so its
                    ' argument list differs from the 250 and 300 forms.
                    Dim VistaChiamata As New FormProprietàChiamata302
                    Call VistaChiamata.ShowDialogConDati(NomeServer, NomeDatabase, _
                                                         ConnectionTimeOut_internal, _
                                                         VersioneDatabase, SIDOrganizzazione, _
                                                         StatoInizializzazione, _
                                                         SIDChiamata, ArrayControlliRemoti_internal, ProgressBarCaricamentoDati_internal, _
                                                         FormatoDataOraLunga_internal, FormatoDataOraBreve_internal, FormatoDataLunga_internal, FormatoDataBreve_internal)

                End If

            End If

        End If

    End Sub
    ''' <summary>
    ''' Flow for version 3.5.0. It resolves the owning organization before counting open calls, runs
    ''' the creation wizard, and opens details straight away without a second question. The wizard
    ''' reports created calls through ListaChiamate, and a call is identified by type, year and
    ''' number, not by a single numeric id.
    ''' </summary>
    Private Sub ApriChiamata350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDatabase As Version, ByVal SIDOrganizzazione As Guid, ByVal SIDOggetto As Guid, ByVal TipoOggettoChiamata As TipoOggettoChiamata)

        Dim SIDOggettoTastoDestro As Guid = FunzioniRentador.GUID_NULLO
        Dim StatoInizializzazione As Integer = 0
        Dim ris As DialogResult
        Dim chiamate_aperte As Integer = 0
        Dim ListaChiamate As New List(Of OggettoChiamata350)
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        ' The wizard takes a list of object ids; here it always holds exactly the one object
        ' chosen by the menu handler.
        Dim ListaSIDOggetto As New List(Of Guid)
        ListaSIDOggetto.Add(SIDOggetto)

        Dim SIDOrganizzazioneProprietaria As Guid


        ' Works out the owning organization that is passed to the wizard. Hardware and enterprise
        ' services look it up from the object, a workstation uses its own id, and any other type
        ' leaves the value at its default.
        Select Case TipoOggettoChiamata

            Case StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE
                TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_HARDWARE
                SIDOrganizzazioneProprietaria = ModuliComuni_internal.LeggiProprietarioOggetto(NomeServer, NomeDatabase, ConnectionTimeOut_internal, VersioneDatabase, SIDOrganizzazione, TipoOggettoChiamata, SIDOggetto)

            Case StoredProcedures.TipoOggettoChiamata.POSTAZIONE
                SIDOrganizzazioneProprietaria = SIDOggetto
            Case StoredProcedures.TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                SIDOrganizzazioneProprietaria = ModuliComuni_internal.LeggiProprietarioOggetto(NomeServer, NomeDatabase, ConnectionTimeOut_internal, VersioneDatabase, SIDOrganizzazione, TipoOggettoChiamata, SIDOggetto)


        End Select

        ' The count is still made against the node's organization and the object id, not against
        ' the owning organization found above.
        chiamate_aperte = SP.ContaChiamateGiàApertePerOggetto(NomeServer, NomeDatabase, SIDOrganizzazione, SIDOggetto)

        ' Only a positive count shows a message; -1 (the count failed) stops, 0 goes straight to the wizard.
        Select Case chiamate_aperte

            Case -1
                ris = MsgBoxResult.No
            Case 0
                ris = MsgBoxResult.Yes
            Case Is > 0
                If chiamate_aperte = 1 Then
                    ' From 3.5 on the messages use the ticket wording and add the proceed question
                    ' as a separate sentence after a period.
                    ris = MsgBox(My.Resources.L_oggetto_selezionato_ha_già_un_ticket_aperto & ". " & My.Resources.Vuoi_procedere_ugualmente, CType(MsgBoxStyle.YesNo + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)
                Else
                    ris = MsgBox(My.Resources.L_oggetto_selezionato_ha_già & " " & chiamate_aperte & " " & My.Resources.Ticket_aperti.ToLower & ". " & My.Resources.Vuoi_procedere_ugualmente, CType(MsgBoxStyle.YesNo + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)
                End If
        End Select

        ' Any answer other than Yes, the -1 case, and an unmatched negative count all end here
        ' before the wizard is created.
        If ris <> MsgBoxResult.Yes Then Exit Sub

        Dim Nuova_Chiamata As New FormWizardNuovaChiamata350
        ' ListaChiamate starts empty, and the code treats any entries it holds after the wizard
        ' closes as the calls just created.
        Call Nuova_Chiamata.ShowDialogConDati(NomeServer, NomeDatabase, ConnectionTimeOut_internal, VersioneDatabase, SIDOrganizzazione, SIDOrganizzazioneProprietaria, ListaSIDOggetto, TipoOggettoChiamata, ProgressBarCaricamentoDati_internal, ListaChiamate)
        ' Only the first entry is opened even when the wizard returned several; an empty list
        ' means nothing was created and nothing more is shown.
        If ListaChiamate.Count > 0 Then

            Dim VistaChiamata As New FormProprietàChiamata350
            Call VistaChiamata.ShowDialogConDati(NomeServer, NomeDatabase, ConnectionTimeOut_internal, SIDOrganizzazione, ListaChiamate.Item(0).SIDTipoChiamata, ListaChiamate.Item(0).AnnoRiferimento, ListaChiamate.Item(0).NumeroChiamata, ArrayControlliRemoti_internal, ProgressBarCaricamentoDati_internal)

        End If


    End Sub
    ''' <summary>
    ''' Same steps as ApriChiamata350 for databases past 3.5.0, using the 351 wizard and properties
    ''' form. It keeps the same owner lookup, count rule and first-entry choice.
    ''' </summary>
    Private Sub ApriChiamata351(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDatabase As Version, ByVal SIDOrganizzazione As Guid, ByVal SIDOggetto As Guid, ByVal TipoOggettoChiamata As TipoOggettoChiamata)

        Dim SIDOggettoTastoDestro As Guid = FunzioniRentador.GUID_NULLO
        Dim StatoInizializzazione As Integer = 0
        Dim ris As DialogResult
        Dim chiamate_aperte As Integer = 0
        Dim ListaChiamate As New List(Of OggettoChiamata350)
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim ListaSIDOggetto As New List(Of Guid)
        ListaSIDOggetto.Add(SIDOggetto)

        Dim SIDOrganizzazioneProprietaria As Guid


        ' Same owner rule as in ApriChiamata350: a lookup for hardware and enterprise services,
        ' and the object's own id for a workstation.
        Select Case TipoOggettoChiamata

            Case StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE
                TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_HARDWARE
                SIDOrganizzazioneProprietaria = ModuliComuni_internal.LeggiProprietarioOggetto(NomeServer, NomeDatabase, ConnectionTimeOut_internal, VersioneDatabase, SIDOrganizzazione, TipoOggettoChiamata, SIDOggetto)

            Case StoredProcedures.TipoOggettoChiamata.POSTAZIONE
                SIDOrganizzazioneProprietaria = SIDOggetto
            Case StoredProcedures.TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                SIDOrganizzazioneProprietaria = ModuliComuni_internal.LeggiProprietarioOggetto(NomeServer, NomeDatabase, ConnectionTimeOut_internal, VersioneDatabase, SIDOrganizzazione, TipoOggettoChiamata, SIDOggetto)


        End Select

        ' The count again uses the node's organization, not the owning organization just resolved.
        chiamate_aperte = SP.ContaChiamateGiàApertePerOggetto(NomeServer, NomeDatabase, SIDOrganizzazione, SIDOggetto)

        ' Same mapping as ApriChiamata350: -1 blocks, 0 proceeds silently, and a positive count
        ' asks with singular or plural wording.
        Select Case chiamate_aperte

            Case -1
                ris = MsgBoxResult.No
            Case 0
                ris = MsgBoxResult.Yes
            Case Is > 0
                If chiamate_aperte = 1 Then
                    ris = MsgBox(My.Resources.L_oggetto_selezionato_ha_già_un_ticket_aperto & ". " & My.Resources.Vuoi_procedere_ugualmente, CType(MsgBoxStyle.YesNo + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)
                Else
                    ris = MsgBox(My.Resources.L_oggetto_selezionato_ha_già & " " & chiamate_aperte & " " & My.Resources.Ticket_aperti.ToLower & ". " & My.Resources.Vuoi_procedere_ugualmente, CType(MsgBoxStyle.YesNo + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)
                End If
        End Select

        ' Only Yes reaches the wizard.
        If ris <> MsgBoxResult.Yes Then Exit Sub

        Dim Nuova_Chiamata As New FormWizardNuovaChiamata351
        Call Nuova_Chiamata.ShowDialogConDati(NomeServer, NomeDatabase, ConnectionTimeOut_internal, VersioneDatabase, SIDOrganizzazione, SIDOrganizzazioneProprietaria, ListaSIDOggetto, TipoOggettoChiamata, ProgressBarCaricamentoDati_internal, ListaChiamate)
        ' As in ApriChiamata350, details open only for the first created call.
        If ListaChiamate.Count > 0 Then

            Dim VistaChiamata As New FormProprietàChiamata351
            Call VistaChiamata.ShowDialogConDati(NomeServer, NomeDatabase, ConnectionTimeOut_internal, SIDOrganizzazione, ListaChiamate.Item(0).SIDTipoChiamata, ListaChiamate.Item(0).AnnoRiferimento, ListaChiamate.Item(0).NumeroChiamata, ArrayControlliRemoti_internal, ProgressBarCaricamentoDati_internal)

        End If


    End Sub


    ''' <summary>
    ''' Lists open tickets for the selected node with the routine for its database version. Here all
    ''' of 3.0.0 to 3.0.3 share one routine, so 3.0.1 uses EnumeraChiamateAperte300 even though
    ''' ticket creation for 3.0.1 uses ApriChiamata301. Version 3.5.0 has its own routine, and
    ''' anything newer falls to the 351 routine.
    ''' </summary>
    Private Sub CTMenuStripAssetElencoTicketAperti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CTMenuStripAssetElencoTicketAperti.Click

        Select Case CType(Albero.SelectedNode.Tag.VersioneDataBase, Version)

            Case Is < New Version(3, 0, 0)
                EnumeraChiamateAperte250()

            Case New Version(3, 0, 0) To New Version(3, 0, 3)
                EnumeraChiamateAperte300()

            Case New Version(3, 5, 0)
                EnumeraChiamateAperte350()

            Case Else
                EnumeraChiamateAperte351()


        End Select

    End Sub

    ''' <summary>
    ''' Lists closed tickets using the same version ranges as the open-ticket command: below 3.0,
    ''' 3.0.0 to 3.0.3, 3.5.0, and everything else.
    ''' </summary>
    Private Sub CTMenuStripAssetElencoTicketChiusi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CTMenuStripAssetElencoTicketChiusi.Click

        Select Case CType(Albero.SelectedNode.Tag.VersioneDataBase, Version)

            Case Is < New Version(3, 0, 0)
                EnumeraChiamateChiuse250()

            Case New Version(3, 0, 0) To New Version(3, 0, 3)
                EnumeraChiamateChiuse300()

            Case New Version(3, 5, 0)
                EnumeraChiamateChiuse350()

            Case Else
                EnumeraChiamateChiuse351()


        End Select
    End Sub

#End Region


End Class
