' Builds the SQL text that lists the software components recorded for the hardware under the node
' selected in the Albero tree, and passes it out through the
' RichiestaQueryElencoSoftwareApplicazioni350 event. The method reads the node type and the GUID
' keys from the node's Tag at run time, and a single Select Case branch handles that node type.
' The branch takes options from a filter dialog or a yes/no prompt, then concatenates a main from,
' join and where set plus a second set rooted at Hardware or at a service link table. Besides the
' node, it shares class members with the rest of Asset: ConnectionTimeOut_internal, GUID_NULLO and
' GUID_POSTAZIONE_SCARICO_250. Each call raises the event at most once, and a branch whose dialog
' returns False raises nothing.
Imports System.Data.SqlClient

Imports Microsoft.Win32.Registry
Imports Microsoft.VisualBasic.FileIO

Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.FunzioniRentador
Imports LanleRix.StoredProcedures.StoredProcedures
Imports LanleRix.Forms.Funzioni
Imports LanleRix.Forms.FunzioniCasellario

Imports LanleRix.Registry.AccessoAlRegistro
Imports LanleRix.Struttura.Funzioni
Imports LanleRix.DBM.PCCheck
Imports LanleRix.ModuliStampa.EtichetteInventario
Imports LanleRix.ModuliComuni.CodiciABarre
Imports LanleRix.ImageControls.ImageGallery

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds the query fragments for the node selected in Albero and raises
    ''' RichiestaQueryElencoSoftwareApplicazioni350 with them. When SwCercaStringaAggiuntiva is
    ''' True, the filter dialog is shown. In the branches that have a prompt, False asks instead
    ''' whether discharged items belong in the list. Node types matched by no Case raise nothing.
    ''' </summary>
    Private Sub EnumeraComponentiSoftware350(ByVal SwCercaStringaAggiuntiva As Boolean)

        ' Server name taken from the node's Tag. No branch changes it, and every raised event
        ' passes it on unchanged together with NomeDatabase and ConnectionTimeOut_internal.
        Dim NomeServer As String
        ' Filled from the Tag member written NomeDataBase. Visual Basic late binding looks members
        ' up without regard to case, so the difference in capitalisation between the two names
        ' does not matter.
        Dim NomeDatabase As String

        ' Every branch that raises the event first sets k to 0 or 1, so this starting value never
        ' reaches the handler.
        Dim k As TipoQueryHardwareSoftwareServizi = TipoQueryHardwareSoftwareServizi.QueryStandard
        ' Replaced from the Tag before the Select Case runs, so this zero never picks a branch.
        Dim TipoNodo As TipoNodoAlberoStruttura = 0

        ' Holds the selected tree node for the whole method. Its Tag supplies every key read
        ' below, and its Text is appended to each title.
        Dim NodoSel As New TreeNode
        ' Starts True, so a branch that only shows the yes/no prompt always goes on to raise the
        ' event. Only the filter dialog's result can set it False and stop the branch.
        Dim SwSelezionata As Boolean = True

        ' Holds the from part of the main query. Flat branches set it to a single " from Table".
        ' The three service branches set it to a whole nested derived table with its own
        ' conditions.
        Dim SelectCancellati As String = ""
        ' Joins appended after SelectCancellati in the flat branches. The service branches set it
        ' back to empty because their joins live inside SelectCancellati.
        Dim FromQuery As String = ""
        ' Where part of the main query. It opens with " where" in the flat branches and is empty
        ' in the service branches.
        Dim WhereQuery As String = ""

        ' The four ...Sistema variables describe the second query. Its from part is " from
        ' Hardware" in every branch except the three service ones, which start from the link table
        ' instead.
        Dim SelectCancellatiSistema As String = ""
        ' Joins for the second query. In every branch that fills it, Organizzazioni is among the
        ' joined tables.
        Dim FromQuerySistema As String = ""
        ' Unlike WhereQuery, this fragment opens with " and" in every branch and never with "
        ' where".
        Dim WhereQuerySistema As String = ""
        ' Title sent with the event. It is a resource string chosen per node kind, one space, and
        ' then the caption of the selected node.
        Dim TitoloQuerySistema As String = ""

        ' Every branch that raises the event sets it False, and no branch sets it True.
        Dim VisualizzaDisinstallati As Boolean = False

        ' Only the single-hardware branch sets this True. Every other branch that raises the event
        ' sets it False just before doing so.
        Dim SwInserisciClausolaNoScarico As Boolean = False

        ' Has two roles. It is preset before the filter dialog and read back after it. Afterwards
        ' it decides whether discharged hardware stays in the list. The single-hardware branch
        ' overwrites it with the state of the machine itself.
        Dim SwCercaAggiuntiva As Boolean = False
        ' Filter text for the component description. It stays empty when the dialog is not shown,
        ' so the prompt path never adds a LIKE condition.
        Dim ElementoDaCercareAggiuntivo As String = ""
        ' Set only in branches that build a discharge clause. The location branches and the
        ' single-hardware branch neither assign it nor read it.
        Dim OpCancellati As String

        ' A selected node is required. With none, SelectedNode is Nothing and reading its Tag
        ' throws NullReferenceException.
        NodoSel = Albero.SelectedNode

        ' Tag is typed Object, so TipoNodo, NomeServer and the SID members read below are bound
        ' late at run time. A Tag without one of these members raises MissingMemberException when
        ' the line runs, not a compile error.
        TipoNodo = CInt(NodoSel.Tag.TipoNodo)
        ' Read before the Select Case for every node type, so a Tag lacking NomeServer fails here
        ' even for node types whose Case does nothing.
        NomeServer = NodoSel.Tag.NomeServer
        ' Passed unchanged to the event in every branch. Nothing in this method opens a connection
        ' with it.
        NomeDatabase = NodoSel.Tag.NomeDataBase

        ' Cases are tested in order and the first match runs. There is no Case Else, so an
        ' unlisted node type leaves the method with no dialog, no prompt and no event. Cases
        ' written as plain numbers are compared with TipoNodo in the same way as the named enum
        ' members.
        Select Case TipoNodo

            ' The supplier branch: hardware is joined to Fornitori on organisation and supplier,
            ' and its components are joined after that.
            Case TipoNodoAlberoStruttura.GSTipoOrganizzazioneFornitore

                ' The organisation key limits every table in this branch. It appears in both where
                ' fragments and is also passed to the event as an argument of its own.
                Dim CodiceOrganizzazione As New Guid
                ' Read from the Tag at run time and converted to Guid on assignment, replacing the
                ' empty Guid created on the line above.
                CodiceOrganizzazione = NodoSel.Tag.SIDOrganizzazione

                ' Supplier key. It filters Fornitori in WhereQuery and Hardware.SIDFornitore in
                ' WhereQuerySistema.
                Dim CodiceFornitore As New Guid
                CodiceFornitore = NodoSel.Tag.SIDFornitore

                ' The caller's flag picks the input path. True opens the filter dialog, which can
                ' cancel. False shows the yes/no prompt, which cannot.
                If SwCercaStringaAggiuntiva Then

                    ' The dialog is a local of this branch, and a new one is created on each call
                    ' that reaches here.
                    Dim ScegliFiltriDialog As New FormCercaElementi
                    ' Preset to True, so a dialog that leaves the flag unchanged keeps discharged
                    ' items. The location branches preset it to False instead.
                    SwCercaAggiuntiva = True
                    ' The dialog's return value decides whether this branch goes on. False ends
                    ' the method without raising the event. The filter text and flag are handed to
                    ' the dialog, and the clauses below read them after the call.
                    SwSelezionata = ScegliFiltriDialog.ShowDialogConDati(ElementoDaCercareAggiuntivo, SwCercaAggiuntiva)
                Else


                    ' The prompt offers only Yes and No. Yes keeps discharged items and No
                    ' excludes them. This path cannot cancel, so the event is always raised after
                    ' it.
                    Select Case MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco,
                                       MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                                       My.Resources.Attenzione)

                        ' Answering No sets the flag that later adds the Hardware.SIDPostazione
                        ' exclusion to WhereQuery.
                        Case MsgBoxResult.No

                            SwCercaAggiuntiva = False

                        ' Answering Yes leaves OpCancellati empty further down, so WhereQuery ends
                        ' with the key conditions and nothing else.
                        Case MsgBoxResult.Yes

                            SwCercaAggiuntiva = True

                    End Select

                End If

                ' When this is False, none of the fragments below are assigned, the event is not
                ' raised and the method simply returns after End Select.
                If SwSelezionata Then

                    ' At this point SwCercaAggiuntiva means "keep discharged items". It is True
                    ' after Yes on the prompt. After the dialog it holds whatever the dialog
                    ' leaves in it, having been preset to True before the call. When False, the
                    ' exclusion clause is added.
                    If SwCercaAggiuntiva = False Then

                        ' Hardware assigned to the workstation GUID_POSTAZIONE_SCARICO_250 counts
                        ' as discharged, and this clause drops it. It opens with " and " because
                        ' it is appended after the where clause already holds at least one
                        ' condition.
                        OpCancellati = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                    Else

                        ' An empty string appends nothing, so hardware on the discharge
                        ' workstation stays in the list.
                        OpCancellati = ""

                    End If

                    ' Sent to the event as False, as in every other branch.
                    VisualizzaDisinstallati = False

                    ' 0 means flat fragments: SelectCancellati is just " from Fornitori", and the
                    ' joins and conditions travel separately in FromQuery and WhereQuery.
                    k = 0

                    ' SelectCancellati carries only the from clause, and the handler supplies the
                    ' select list. Each fragment begins with a space so they can be joined
                    ' directly, for example " from Fornitori" & " inner join Hardware ..." & "
                    ' where ...".
                    SelectCancellati = " from Fornitori"

                    ' Every join matches SIDOrganizzazione as well as the entity key, which keeps
                    ' the joined rows inside one organisation.
                    FromQuery = " inner join Hardware"
                    ' The parenthesis opened here is closed on the next line, so the two
                    ' comparisons form one on condition for the Hardware join.
                    FromQuery &= "   on (Fornitori.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    FromQuery &= "   and Fornitori.SIDFornitore = Hardware.SIDFornitore)"

                    ' The join is inner, so hardware without any component row drops out. Each
                    ' machine yields one row for each component row it has.
                    FromQuery &= " inner join HardwareComponentiSoftware"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                    ' The closing parenthesis ends the second on condition, after which WhereQuery
                    ' can follow directly.
                    FromQuery &= "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"

                    ' The GUIDs are written by Guid.ToString in the 36-character hyphenated form,
                    ' which holds no quote character. They are therefore embedded without
                    ' doubling, and only the user's text goes through Replace.
                    WhereQuery = " where Fornitori.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    ' Example: the dialog returns True with the text "office" and leaves the flag
                    ' False. WhereQuery is then " where Fornitori.SIDOrganizzazione = 'O'   and
                    ' Fornitori.SIDFornitore = 'F'   and upper(...) like '%OFFICE%' and
                    ' Hardware.SIDPostazione <> 'D'", with O, F and D the formatted GUIDs.
                    WhereQuery &= "   and Fornitori.SIDFornitore = '" & CodiceFornitore.ToString & "'"

                    ' Text that is empty or only blanks adds no condition, so every component
                    ' matches.
                    If Trim(ElementoDaCercareAggiuntivo) <> "" Then
                        ' Both sides are upper-cased and trimmed, so the match ignores case and
                        ' surrounding blanks whatever the column collation. Single quotes are
                        ' doubled to keep the literal closed: " o'neil " becomes "%O''NEIL%". The
                        ' characters % and _ in the text are not escaped, so they keep their LIKE
                        ' meaning: "a_b" also matches "AXB".
                        WhereQuery &= "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" & Replace(UCase(Trim(ElementoDaCercareAggiuntivo)), "'", "''") & "%'"
                    End If

                    ' The discharge clause goes last, after the optional text filter. Both start
                    ' with " and ", so each reads correctly after the conditions already in the
                    ' where clause.
                    WhereQuery &= OpCancellati

                    ' This second set describes a query rooted at Hardware and joined to
                    ' Organizzazioni. WhereQuerySistema opens with " and ", so it must follow a
                    ' where clause that already holds a condition.
                    SelectCancellatiSistema = " from Hardware"

                    ' The second query joins only Organizzazioni. The supplier condition is
                    ' applied directly to Hardware.SIDFornitore, so Fornitori is not needed here.
                    FromQuerySistema = " inner join Organizzazioni"
                    FromQuerySistema &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    ' Unlike the organisation and service branches, OpCancellati is not appended
                    ' here, so this fragment filters only by organisation and supplier.
                    WhereQuerySistema = " and Hardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuerySistema &= " and Hardware.SIDFornitore = '" & CodiceFornitore.ToString & "'"

                    ' The title is the resource text, a space and the caption of the selected
                    ' node.
                    TitoloQuerySistema = My.Resources.Elenco_applicazioni_installate_per_fornitore & " " & NodoSel.Text

                    ' False in every branch except the single-system one.
                    SwInserisciClausolaNoScarico = False

                    ' GUID_NULLO goes where the single-system branch passes the hardware id, so
                    ' the handler is not tied to one machine.
                    RaiseEvent RichiestaQueryElencoSoftwareApplicazioni350(
                        k,
                        NomeServer, NomeDatabase, ConnectionTimeOut_internal,
                        CodiceOrganizzazione, GUID_NULLO,
                        VisualizzaDisinstallati,
                        SelectCancellati, FromQuery, WhereQuery, TitoloQuerySistema,
                        SwCercaAggiuntiva,
                        SwInserisciClausolaNoScarico,
                        SelectCancellatiSistema, FromQuerySistema, WhereQuerySistema)

                End If

            ' Hardware is matched on organisation and SIDCentroCosto through CentriCosto.
            Case 180

                ' Same two-step pattern as the supplier branch: first the organisation key, then
                ' the node's own key.
                Dim CodiceOrganizzazione As New Guid
                CodiceOrganizzazione = NodoSel.Tag.SIDOrganizzazione

                Dim SIDCentroCosto As New Guid
                ' Cost centre key read from the Tag member SIDCentroCosto. It is matched against
                ' CentriCosto in WhereQuery and against Hardware in WhereQuerySistema.
                SIDCentroCosto = NodoSel.Tag.SIDCentroCosto

                If SwCercaStringaAggiuntiva Then

                    Dim ScegliFiltriDialog As New FormCercaElementi
                    SwCercaAggiuntiva = True
                    ' As in the supplier branch, the flag is preset True just above, so keeping
                    ' discharged items is the default unless the dialog changes it.
                    SwSelezionata = ScegliFiltriDialog.ShowDialogConDati(ElementoDaCercareAggiuntivo, SwCercaAggiuntiva)
                Else


                    ' Prompt path. The answer alone decides the discharge clause, and the event
                    ' always follows.
                    Select Case MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco,
                                   MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                                   My.Resources.Attenzione)

                        Case MsgBoxResult.No

                            SwCercaAggiuntiva = False

                        Case MsgBoxResult.Yes

                            SwCercaAggiuntiva = True

                    End Select

                End If

                ' Reached with True on the prompt path. After the dialog it holds the dialog's
                ' return value.
                If SwSelezionata Then

                    If SwCercaAggiuntiva = False Then

                        ' The discharge GUID is formatted by the same ToString as the node keys,
                        ' so the condition compares two quoted literals of the same shape.
                        OpCancellati = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                    Else

                        OpCancellati = ""

                    End If

                    VisualizzaDisinstallati = False

                    ' Flat fragments again, so k is 0.
                    k = 0

                    ' From here on, the fragments follow the supplier branch with CentriCosto as
                    ' the root table.
                    SelectCancellati = " from CentriCosto"

                    ' CentriCosto is the root table, and Hardware is joined to it.
                    FromQuery = " inner join Hardware"
                    FromQuery &= "   on (CentriCosto.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    ' The join compares two columns, organisation and cost centre. A cost centre
                    ' id reused in another organisation does not pull in that organisation's
                    ' hardware.
                    FromQuery &= "   and CentriCosto.SIDCentroCosto = Hardware.SIDCentroCosto)"

                    FromQuery &= " inner join HardwareComponentiSoftware"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                    ' The component join is identical in every flat branch. Only the table placed
                    ' in front of Hardware changes.
                    FromQuery &= "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"

                    WhereQuery = " where CentriCosto.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    ' Example: for cost centre C in organisation O, with Yes on the prompt and so
                    ' no filter, WhereQuery is " where CentriCosto.SIDOrganizzazione = 'O'   and
                    ' CentriCosto.SIDCentroCosto = 'C'" and nothing follows.
                    WhereQuery &= "   and CentriCosto.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"

                    If Trim(ElementoDaCercareAggiuntivo) <> "" Then
                        WhereQuery &= "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" & Replace(UCase(Trim(ElementoDaCercareAggiuntivo)), "'", "''") & "%'"
                    End If

                    ' Appended in both cases. When OpCancellati is empty, WhereQuery is left
                    ' unchanged.
                    WhereQuery &= OpCancellati

                    SelectCancellatiSistema = " from Hardware"

                    FromQuerySistema = " inner join Organizzazioni"
                    FromQuerySistema &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereQuerySistema = " and Hardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    ' The second query tests Hardware.SIDCentroCosto directly, without joining
                    ' CentriCosto.
                    WhereQuerySistema &= " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"

                    ' A resource text for the first cost centre level, followed by the node
                    ' caption.
                    TitoloQuerySistema = My.Resources.Elenco_applicazioni_installate_per_centro_di_costo_di_primo_livello & " " & NodoSel.Text

                    SwInserisciClausolaNoScarico = False

                    ' Same argument list as every flat branch: GUID_NULLO in the hardware slot and
                    ' k equal to 0.
                    RaiseEvent RichiestaQueryElencoSoftwareApplicazioni350(
                        k,
                        NomeServer, NomeDatabase, ConnectionTimeOut_internal,
                        CodiceOrganizzazione, GUID_NULLO,
                        VisualizzaDisinstallati,
                        SelectCancellati, FromQuery, WhereQuery, TitoloQuerySistema,
                        SwCercaAggiuntiva,
                        SwInserisciClausolaNoScarico,
                        SelectCancellatiSistema, FromQuerySistema, WhereQuerySistema)

                End If

            ' The key grows to three parts: organisation, SIDCentroCosto and SIDCentroSubCosto.
            ' All three are compared in the join, in WhereQuery and in WhereQuerySistema.
            Case 181

                Dim CodiceOrganizzazione As New Guid
                CodiceOrganizzazione = NodoSel.Tag.SIDOrganizzazione

                Dim SIDCentroCosto As New Guid
                SIDCentroCosto = NodoSel.Tag.SIDCentroCosto

                Dim SIDCentroSubCosto As New Guid
                ' Third key. A Tag lacking SIDCentroSubCosto raises MissingMemberException on this
                ' line, before any dialog is shown.
                SIDCentroSubCosto = NodoSel.Tag.SIDCentroSubCosto

                If SwCercaStringaAggiuntiva Then

                    Dim ScegliFiltriDialog As New FormCercaElementi
                    SwCercaAggiuntiva = True
                    ' The dialog result decides whether anything further happens in this branch.
                    SwSelezionata = ScegliFiltriDialog.ShowDialogConDati(ElementoDaCercareAggiuntivo, SwCercaAggiuntiva)
                Else


                    ' The prompt cannot cancel, so the event is always raised on this path.
                    Select Case MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco,
                                   MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                                   My.Resources.Attenzione)

                        Case MsgBoxResult.No

                            SwCercaAggiuntiva = False

                        Case MsgBoxResult.Yes

                            SwCercaAggiuntiva = True

                    End Select

                End If

                If SwSelezionata Then

                    If SwCercaAggiuntiva = False Then

                        OpCancellati = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                    Else

                        OpCancellati = ""

                    End If

                    VisualizzaDisinstallati = False

                    k = 0

                    ' CentriSubCosto is the root table, and the hardware join uses its three key
                    ' columns.
                    SelectCancellati = " from CentriSubCosto"

                    FromQuery = " inner join Hardware"
                    FromQuery &= "   on (CentriSubCosto.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    FromQuery &= "   and CentriSubCosto.SIDCentroCosto = Hardware.SIDCentroCosto"
                    ' This parenthesis closes the three-column on condition opened two lines
                    ' above.
                    FromQuery &= "   and CentriSubCosto.SIDCentroSubCosto = Hardware.SIDCentroSubCosto)"

                    FromQuery &= " inner join HardwareComponentiSoftware"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                    FromQuery &= "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"

                    WhereQuery = " where CentriSubCosto.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuery &= "   and CentriSubCosto.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    ' All three keys are repeated in the where clause as well as in the join, so
                    ' only rows of the selected sub cost centre remain.
                    WhereQuery &= "   and CentriSubCosto.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"

                    If Trim(ElementoDaCercareAggiuntivo) <> "" Then
                        WhereQuery &= "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" & Replace(UCase(Trim(ElementoDaCercareAggiuntivo)), "'", "''") & "%'"
                    End If

                    ' As in the other cost centre branches, the discharge clause comes after the
                    ' optional text filter.
                    WhereQuery &= OpCancellati

                    SelectCancellatiSistema = " from Hardware"

                    FromQuerySistema = " inner join Organizzazioni"
                    FromQuerySistema &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereQuerySistema = " and Hardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuerySistema &= " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    ' The second query compares the same three columns directly on Hardware.
                    WhereQuerySistema &= " and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"

                    ' A resource text for the second cost centre level, followed by the node
                    ' caption.
                    TitoloQuerySistema = My.Resources.Elenco_applicazioni_installate_per_centro_di_costo_di_secondo_livello & " " & NodoSel.Text

                    SwInserisciClausolaNoScarico = False

                    RaiseEvent RichiestaQueryElencoSoftwareApplicazioni350(
                        k,
                        NomeServer, NomeDatabase, ConnectionTimeOut_internal,
                        CodiceOrganizzazione, GUID_NULLO,
                        VisualizzaDisinstallati,
                        SelectCancellati, FromQuery, WhereQuery, TitoloQuerySistema,
                        SwCercaAggiuntiva,
                        SwInserisciClausolaNoScarico,
                        SelectCancellatiSistema, FromQuerySistema, WhereQuerySistema)

                End If

            ' Four-part key: organisation, SIDCentroCosto, SIDCentroSubCosto and
            ' SIDCentroSubSubCosto. Each appears in the join and in both where fragments.
            Case 182

                Dim CodiceOrganizzazione As New Guid
                CodiceOrganizzazione = NodoSel.Tag.SIDOrganizzazione

                Dim SIDCentroCosto As New Guid
                SIDCentroCosto = NodoSel.Tag.SIDCentroCosto

                Dim SIDCentroSubCosto As New Guid
                SIDCentroSubCosto = NodoSel.Tag.SIDCentroSubCosto

                Dim SIDCentroSubSubCosto As New Guid
                ' Fourth key, read from the Tag member SIDCentroSubSubCosto.
                SIDCentroSubSubCosto = NodoSel.Tag.SIDCentroSubSubCosto

                If SwCercaStringaAggiuntiva Then

                    Dim ScegliFiltriDialog As New FormCercaElementi
                    SwCercaAggiuntiva = True
                    ' A dialog result of False ends the branch before any fragment is built.
                    SwSelezionata = ScegliFiltriDialog.ShowDialogConDati(ElementoDaCercareAggiuntivo, SwCercaAggiuntiva)
                Else


                    Select Case MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco,
                                   MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                                   My.Resources.Attenzione)

                        Case MsgBoxResult.No

                            SwCercaAggiuntiva = False

                        Case MsgBoxResult.Yes

                            SwCercaAggiuntiva = True

                    End Select

                End If

                If SwSelezionata Then

                    If SwCercaAggiuntiva = False Then

                        OpCancellati = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                    Else

                        OpCancellati = ""

                    End If

                    VisualizzaDisinstallati = False

                    k = 0

                    ' CentriSubSubCosto is the root table, and all four of its key columns are
                    ' matched against Hardware.
                    SelectCancellati = " from CentriSubSubCosto"

                    FromQuery = " inner join Hardware"
                    FromQuery &= "   on (CentriSubSubCosto.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    FromQuery &= "   and CentriSubSubCosto.SIDCentroCosto = Hardware.SIDCentroCosto"
                    FromQuery &= "   and CentriSubSubCosto.SIDCentroSubCosto = Hardware.SIDCentroSubCosto"
                    ' The fourth comparison closes the on condition that opened with the
                    ' organisation column.
                    FromQuery &= "   and CentriSubSubCosto.SIDCentroSubSubCosto = Hardware.SIDCentroSubSubCosto)"

                    FromQuery &= " inner join HardwareComponentiSoftware"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                    FromQuery &= "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"

                    WhereQuery = " where CentriSubSubCosto.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuery &= "   and CentriSubSubCosto.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    WhereQuery &= "   and CentriSubSubCosto.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                    ' Example: keys O, C, S and SS give four conditions in this order. The first
                    ' opens with " where" and each of the others with "   and".
                    WhereQuery &= "   and CentriSubSubCosto.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"

                    If Trim(ElementoDaCercareAggiuntivo) <> "" Then
                        WhereQuery &= "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" & Replace(UCase(Trim(ElementoDaCercareAggiuntivo)), "'", "''") & "%'"
                    End If

                    ' The discharge clause, when present, goes after the four keys and the
                    ' optional filter.
                    WhereQuery &= OpCancellati

                    SelectCancellatiSistema = " from Hardware"

                    FromQuerySistema = " inner join Organizzazioni"
                    FromQuerySistema &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereQuerySistema = " and Hardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuerySistema &= " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    WhereQuerySistema &= " and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                    ' The second query repeats the four-column filter directly on Hardware.
                    WhereQuerySistema &= " and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"

                    ' A resource text for the third cost centre level, followed by the node
                    ' caption.
                    TitoloQuerySistema = My.Resources.Elenco_applicazioni_installate_per_centro_di_costo_di_terzo_livello & " " & NodoSel.Text

                    SwInserisciClausolaNoScarico = False

                    RaiseEvent RichiestaQueryElencoSoftwareApplicazioni350(
                        k,
                        NomeServer, NomeDatabase, ConnectionTimeOut_internal,
                        CodiceOrganizzazione, GUID_NULLO,
                        VisualizzaDisinstallati,
                        SelectCancellati, FromQuery, WhereQuery, TitoloQuerySistema,
                        SwCercaAggiuntiva,
                        SwInserisciClausolaNoScarico,
                        SelectCancellatiSistema, FromQuerySistema, WhereQuerySistema)

                End If

            ' Hardware is matched on organisation and SIDFlag1Hardware through TipiFlag1Hardware.
            Case 167

                Dim CodiceOrganizzazione As New Guid
                CodiceOrganizzazione = NodoSel.Tag.SIDOrganizzazione

                Dim SIDFlag1Hardware As New Guid
                ' Flag key read from the Tag member SIDFlag1Hardware.
                SIDFlag1Hardware = NodoSel.Tag.SIDFlag1Hardware

                If SwCercaStringaAggiuntiva Then

                    Dim ScegliFiltriDialog As New FormCercaElementi
                    SwCercaAggiuntiva = True
                    ' The flag is preset True just above, so a dialog that leaves it alone keeps
                    ' discharged items.
                    SwSelezionata = ScegliFiltriDialog.ShowDialogConDati(ElementoDaCercareAggiuntivo, SwCercaAggiuntiva)
                Else


                    Select Case MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco,
                                   MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                                   My.Resources.Attenzione)

                        Case MsgBoxResult.No

                            SwCercaAggiuntiva = False

                        Case MsgBoxResult.Yes

                            SwCercaAggiuntiva = True

                    End Select

                End If

                If SwSelezionata Then

                    If SwCercaAggiuntiva = False Then

                        ' Built only when the flag is False after the prompt or the dialog.
                        OpCancellati = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                    Else

                        OpCancellati = ""

                    End If

                    VisualizzaDisinstallati = False

                    k = 0

                    ' TipiFlag1Hardware is the root, so only hardware whose SIDFlag1Hardware
                    ' matches the node is joined.
                    SelectCancellati = " from TipiFlag1Hardware"

                    FromQuery = " inner join Hardware"
                    FromQuery &= "   on (TipiFlag1Hardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    ' Two-column join: organisation and flag value.
                    FromQuery &= "   and TipiFlag1Hardware.SIDFlag1Hardware = Hardware.SIDFlag1Hardware)"

                    FromQuery &= " inner join HardwareComponentiSoftware"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                    FromQuery &= "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"

                    WhereQuery = " where TipiFlag1Hardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    ' Flag condition on the root table. The organisation condition above keeps the
                    ' same flag id in another organisation out.
                    WhereQuery &= "   and TipiFlag1Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'"

                    If Trim(ElementoDaCercareAggiuntivo) <> "" Then
                        WhereQuery &= "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" & Replace(UCase(Trim(ElementoDaCercareAggiuntivo)), "'", "''") & "%'"
                    End If

                    WhereQuery &= OpCancellati

                    SelectCancellatiSistema = " from Hardware"

                    FromQuerySistema = " inner join Organizzazioni"
                    FromQuerySistema &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereQuerySistema = " and Hardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    ' Second query: the same flag tested directly on Hardware.SIDFlag1Hardware.
                    WhereQuerySistema &= " and Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'"

                    ' A resource text for the first flag, followed by the node caption.
                    TitoloQuerySistema = My.Resources.Elenco_applicazioni_installate_per_Flag1 & " " & NodoSel.Text

                    SwInserisciClausolaNoScarico = False

                    RaiseEvent RichiestaQueryElencoSoftwareApplicazioni350(
                        k,
                        NomeServer, NomeDatabase, ConnectionTimeOut_internal,
                        CodiceOrganizzazione, GUID_NULLO,
                        VisualizzaDisinstallati,
                        SelectCancellati, FromQuery, WhereQuery, TitoloQuerySistema,
                        SwCercaAggiuntiva,
                        SwInserisciClausolaNoScarico,
                        SelectCancellatiSistema, FromQuerySistema, WhereQuerySistema)

                End If

            ' Same pattern as the branch above, keyed on SIDFlag2Hardware through
            ' TipiFlag2Hardware.
            Case 169

                Dim CodiceOrganizzazione As New Guid
                CodiceOrganizzazione = NodoSel.Tag.SIDOrganizzazione

                Dim SIDFlag2Hardware As New Guid
                ' Flag key read from the Tag member SIDFlag2Hardware.
                SIDFlag2Hardware = NodoSel.Tag.SIDFlag2Hardware

                If SwCercaStringaAggiuntiva Then

                    Dim ScegliFiltriDialog As New FormCercaElementi
                    SwCercaAggiuntiva = True
                    ' As in the other attribute branches, the dialog may leave the preset True in
                    ' the flag.
                    SwSelezionata = ScegliFiltriDialog.ShowDialogConDati(ElementoDaCercareAggiuntivo, SwCercaAggiuntiva)
                Else


                    Select Case MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco,
                                   MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                                   My.Resources.Attenzione)

                        Case MsgBoxResult.No

                            SwCercaAggiuntiva = False

                        Case MsgBoxResult.Yes

                            SwCercaAggiuntiva = True

                    End Select

                End If

                If SwSelezionata Then

                    If SwCercaAggiuntiva = False Then

                        OpCancellati = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                    Else

                        OpCancellati = ""

                    End If

                    VisualizzaDisinstallati = False

                    k = 0

                    ' TipiFlag2Hardware is the root table of this branch.
                    SelectCancellati = " from TipiFlag2Hardware"

                    FromQuery = " inner join Hardware"
                    FromQuery &= "   on (TipiFlag2Hardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    ' Organisation and flag id together form the join condition.
                    FromQuery &= "   and TipiFlag2Hardware.SIDFlag2Hardware = Hardware.SIDFlag2Hardware)"

                    FromQuery &= " inner join HardwareComponentiSoftware"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                    FromQuery &= "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"

                    WhereQuery = " where TipiFlag2Hardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    ' Where conditions mirror the two join columns on the root table.
                    WhereQuery &= "   and TipiFlag2Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'"

                    If Trim(ElementoDaCercareAggiuntivo) <> "" Then
                        WhereQuery &= "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" & Replace(UCase(Trim(ElementoDaCercareAggiuntivo)), "'", "''") & "%'"
                    End If

                    ' The discharge clause, when present, comes last in WhereQuery.
                    WhereQuery &= OpCancellati

                    SelectCancellatiSistema = " from Hardware"

                    FromQuerySistema = " inner join Organizzazioni"
                    FromQuerySistema &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereQuerySistema = " and Hardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    ' Second query: the flag is tested on Hardware directly.
                    WhereQuerySistema &= " and Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'"

                    ' A resource text for the second flag, followed by the node caption.
                    TitoloQuerySistema = My.Resources.Elenco_applicazioni_installate_per_Flag2 & " " & NodoSel.Text

                    SwInserisciClausolaNoScarico = False

                    RaiseEvent RichiestaQueryElencoSoftwareApplicazioni350(
                        k,
                        NomeServer, NomeDatabase, ConnectionTimeOut_internal,
                        CodiceOrganizzazione, GUID_NULLO,
                        VisualizzaDisinstallati,
                        SelectCancellati, FromQuery, WhereQuery, TitoloQuerySistema,
                        SwCercaAggiuntiva,
                        SwInserisciClausolaNoScarico,
                        SelectCancellatiSistema, FromQuerySistema, WhereQuerySistema)

                End If

            ' Node types 168, 170 and 183 leave the method without showing a dialog or raising the
            ' event.
            Case 168

            ' An empty Case body still counts as a match and ends the Select. It does not fall
            ' through to the next Case.
            Case 170

            Case 183

            ' The organisation branch starts at HardwareComponentiSoftware and needs a single join
            ' to Hardware, which supplies SIDPostazione for the discharge clause. Unlike the other
            ' branches, it also appends the discharge clause to WhereQuerySistema, so both queries
            ' exclude or keep discharged hardware alike.
            Case TipoNodoAlberoStruttura.GSTipoOrganizzazione

                Dim CodiceOrganizzazione As New Guid
                ' The organisation key is the only key this branch reads from the Tag.
                CodiceOrganizzazione = NodoSel.Tag.SIDOrganizzazione

                If SwCercaStringaAggiuntiva Then

                    Dim ScegliFiltriDialog As New FormCercaElementi
                    SwCercaAggiuntiva = True
                    ' The dialog path is used only when the caller passes True.
                    SwSelezionata = ScegliFiltriDialog.ShowDialogConDati(ElementoDaCercareAggiuntivo, SwCercaAggiuntiva)
                Else


                    ' The answer to the prompt decides OpCancellati for both queries of this
                    ' branch.
                    Select Case MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco,
                                   MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                                   My.Resources.Attenzione)

                        Case MsgBoxResult.No

                            SwCercaAggiuntiva = False

                        Case MsgBoxResult.Yes

                            SwCercaAggiuntiva = True

                    End Select

                End If

                If SwSelezionata Then

                    If SwCercaAggiuntiva = False Then

                        ' The clause refers to Hardware, which is joined below, so it stays valid
                        ' at the end of WhereQuery.
                        OpCancellati = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                    Else

                        OpCancellati = ""

                    End If

                    VisualizzaDisinstallati = False

                    k = 0

                    ' The root table is HardwareComponentiSoftware itself, so the join runs the
                    ' other way round from the other branches: components first, then Hardware.
                    SelectCancellati = " from HardwareComponentiSoftware"

                    FromQuery = " inner join Hardware"
                    FromQuery &= "   on HardwareComponentiSoftware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    ' Here the on condition has no parentheses. The two comparisons are still
                    ' combined by and, which gives the same match as the bracketed form used
                    ' elsewhere.
                    FromQuery &= "   and HardwareComponentiSoftware.SIDHardware = Hardware.SIDHardware"

                    ' One condition on the organisation is enough here, since every component row
                    ' carries SIDOrganizzazione.
                    WhereQuery = " where HardwareComponentiSoftware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"

                    If Trim(ElementoDaCercareAggiuntivo) <> "" Then
                        WhereQuery &= "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" & Replace(UCase(Trim(ElementoDaCercareAggiuntivo)), "'", "''") & "%'"
                    End If

                    ' Example: with No on the prompt, WhereQuery is " where
                    ' HardwareComponentiSoftware.SIDOrganizzazione = 'O' and
                    ' Hardware.SIDPostazione <> 'D'".
                    WhereQuery &= OpCancellati

                    SelectCancellatiSistema = " from Hardware"

                    FromQuerySistema = " inner join Organizzazioni"
                    FromQuerySistema &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    ' Only the organisation condition is needed for the second query, because the
                    ' node covers the whole organisation.
                    WhereQuerySistema = " and Hardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    ' The same OpCancellati string is reused. It starts with " and " and fits
                    ' after the organisation condition above.
                    WhereQuerySistema &= OpCancellati

                    ' A resource text for the organisation, followed by the node caption.
                    TitoloQuerySistema = My.Resources.Elenco_applicazioni_installate_per_organizzazione & " " & NodoSel.Text

                    SwInserisciClausolaNoScarico = False

                    ' The flag sent here is the prompt's answer or whatever the dialog left in it,
                    ' matching the clause built from it.
                    RaiseEvent RichiestaQueryElencoSoftwareApplicazioni350(
                        k,
                        NomeServer, NomeDatabase, ConnectionTimeOut_internal,
                        CodiceOrganizzazione, GUID_NULLO,
                        VisualizzaDisinstallati,
                        SelectCancellati, FromQuery, WhereQuery, TitoloQuerySistema,
                        SwCercaAggiuntiva,
                        SwInserisciClausolaNoScarico,
                        SelectCancellatiSistema, FromQuerySistema, WhereQuerySistema)

                End If


            ' The location branches, from area down to workstation, have no yes/no prompt and
            ' append no discharge clause. SwCercaAggiuntiva is preset False before the dialog, and
            ' whatever the dialog leaves in it is sent to the handler.
            Case TipoNodoAlberoStruttura.GSTipoArea

                Dim CodiceOrganizzazione As New Guid
                CodiceOrganizzazione = NodoSel.Tag.SIDOrganizzazione

                Dim SIDArea As New Guid
                ' Area key read from the Tag member SIDArea.
                SIDArea = NodoSel.Tag.SIDArea

                ' Only the dialog can appear in this branch. With the caller's flag False, neither
                ' dialog nor prompt is shown.
                If SwCercaStringaAggiuntiva Then

                    Dim ScegliFiltriDialog As New FormCercaElementi
                    SwCercaAggiuntiva = False
                    ' The return value is the only way to stop this branch.
                    SwSelezionata = ScegliFiltriDialog.ShowDialogConDati(ElementoDaCercareAggiuntivo, SwCercaAggiuntiva)

                End If

                ' Without the dialog, SwSelezionata stays True and the filter stays empty, so the
                ' list for the whole area is requested at once.
                If SwSelezionata Then

                    VisualizzaDisinstallati = False

                    ' Flat fragments, k is 0.
                    k = 0

                    ' Aree is the root table. Hardware is reached through its workstations.
                    SelectCancellati = " from Aree"

                    ' Hardware is reached through the Postazioni rows of the area. Only hardware
                    ' whose SIDPostazione matches one of those rows is listed.
                    FromQuery = " inner join Postazioni"
                    FromQuery &= "   on (Aree.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    ' Two-column join: a workstation belongs to the area when organisation and
                    ' SIDArea both match.
                    FromQuery &= "   and Aree.SIDArea = Postazioni.SIDArea)"

                    ' Postazioni to Hardware is matched on organisation and workstation. The same
                    ' join recurs in every location branch.
                    FromQuery &= " inner join Hardware"
                    FromQuery &= "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    ' Hardware is attached to a workstation, so this join turns workstations into
                    ' the machines placed on them.
                    FromQuery &= "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"

                    FromQuery &= " inner join HardwareComponentiSoftware"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                    FromQuery &= "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"

                    WhereQuery = " where Aree.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    ' Example: for area A in organisation O with the filter "acrobat", WhereQuery
                    ' is " where Aree.SIDOrganizzazione = 'O'   and Aree.SIDArea = 'A'   and
                    ' upper(...) like '%ACROBAT%'", with no discharge clause after it.
                    WhereQuery &= "   and Aree.SIDArea = '" & SIDArea.ToString & "'"

                    If Trim(ElementoDaCercareAggiuntivo) <> "" Then
                        ' In the location branches WhereQuery ends with this filter, because no
                        ' OpCancellati is appended.
                        WhereQuery &= "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" & Replace(UCase(Trim(ElementoDaCercareAggiuntivo)), "'", "''") & "%'"
                    End If

                    SelectCancellatiSistema = " from Hardware"

                    FromQuerySistema = " inner join Organizzazioni"
                    FromQuerySistema &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    ' The second query reaches the area through Postazioni, which carries SIDArea,
                    ' without joining Aree.
                    FromQuerySistema &= " inner join Postazioni"
                    FromQuerySistema &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    FromQuerySistema &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' The conditions are on Postazioni columns here, whereas the attribute
                    ' branches filter Hardware columns directly.
                    WhereQuerySistema = " and Postazioni.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuerySistema &= " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"

                    ' A resource text for the area, followed by the node caption.
                    TitoloQuerySistema = My.Resources.Elenco_applicazioni_installate_per_area & " " & NodoSel.Text

                    SwInserisciClausolaNoScarico = False

                    RaiseEvent RichiestaQueryElencoSoftwareApplicazioni350(
                        k,
                        NomeServer, NomeDatabase, ConnectionTimeOut_internal,
                        CodiceOrganizzazione, GUID_NULLO,
                        VisualizzaDisinstallati,
                        SelectCancellati, FromQuery, WhereQuery, TitoloQuerySistema,
                        SwCercaAggiuntiva,
                        SwInserisciClausolaNoScarico,
                        SelectCancellatiSistema, FromQuerySistema, WhereQuerySistema)

                End If

            ' A site is identified by organisation, area and site together, so all three columns
            ' appear in the join and in the where clause.
            Case TipoNodoAlberoStruttura.GSTipoSito

                Dim CodiceOrganizzazione As New Guid
                CodiceOrganizzazione = NodoSel.Tag.SIDOrganizzazione

                Dim SIDArea As New Guid
                SIDArea = NodoSel.Tag.SIDArea

                Dim SIDSito As New Guid
                ' Site key. Together with SIDArea and the organisation it identifies one site.
                SIDSito = NodoSel.Tag.SIDSito

                If SwCercaStringaAggiuntiva Then

                    Dim ScegliFiltriDialog As New FormCercaElementi
                    SwCercaAggiuntiva = False
                    SwSelezionata = ScegliFiltriDialog.ShowDialogConDati(ElementoDaCercareAggiuntivo, SwCercaAggiuntiva)

                End If

                ' Without the dialog, the flag stays True and the site list is built at once.
                If SwSelezionata Then

                    VisualizzaDisinstallati = False

                    k = 0

                    ' Siti is the root table of this branch.
                    SelectCancellati = " from Siti"

                    ' The join repeats the whole site key on Postazioni. A workstation with the
                    ' right site id under a different area does not match.
                    FromQuery = " inner join Postazioni"
                    FromQuery &= "   on (Siti.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    FromQuery &= "   and Siti.SIDArea = Postazioni.SIDArea"
                    FromQuery &= "   and Siti.SIDSito = Postazioni.SIDSito)"

                    ' Same workstation-to-hardware join as in the area branch.
                    FromQuery &= " inner join Hardware"
                    FromQuery &= "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    FromQuery &= "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"

                    FromQuery &= " inner join HardwareComponentiSoftware"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                    FromQuery &= "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"

                    WhereQuery = " where Siti.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuery &= "   and Siti.SIDArea = '" & SIDArea.ToString & "'"
                    ' The three conditions mirror the three join columns used on Postazioni.
                    WhereQuery &= "   and Siti.SIDSito = '" & SIDSito.ToString & "'"

                    If Trim(ElementoDaCercareAggiuntivo) <> "" Then
                        WhereQuery &= "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" & Replace(UCase(Trim(ElementoDaCercareAggiuntivo)), "'", "''") & "%'"
                    End If

                    SelectCancellatiSistema = " from Hardware"

                    FromQuerySistema = " inner join Organizzazioni"
                    FromQuerySistema &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    ' Postazioni supplies the site columns for the second query's conditions.
                    FromQuerySistema &= " inner join Postazioni"
                    FromQuerySistema &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    FromQuerySistema &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    WhereQuerySistema = " and Postazioni.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuerySistema &= " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    ' All three location keys are checked on Postazioni.
                    WhereQuerySistema &= " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"

                    ' A resource text for the site, followed by the node caption.
                    TitoloQuerySistema = My.Resources.Elenco_applicazioni_installate_per_sito & " " & NodoSel.Text

                    SwInserisciClausolaNoScarico = False

                    RaiseEvent RichiestaQueryElencoSoftwareApplicazioni350(
                        k,
                        NomeServer, NomeDatabase, ConnectionTimeOut_internal,
                        CodiceOrganizzazione, GUID_NULLO,
                        VisualizzaDisinstallati,
                        SelectCancellati, FromQuery, WhereQuery, TitoloQuerySistema,
                        SwCercaAggiuntiva,
                        SwInserisciClausolaNoScarico,
                        SelectCancellatiSistema, FromQuerySistema, WhereQuerySistema)

                End If

            ' A building is identified by organisation, area, site and building. Each level's key
            ' includes every level above it.
            Case TipoNodoAlberoStruttura.GSTipoBuilding

                Dim CodiceOrganizzazione As New Guid
                CodiceOrganizzazione = NodoSel.Tag.SIDOrganizzazione

                Dim SIDArea As New Guid
                SIDArea = NodoSel.Tag.SIDArea

                Dim SIDSito As New Guid
                SIDSito = NodoSel.Tag.SIDSito

                Dim SIDBuilding As New Guid
                ' Building key, the fourth part of this node's location key.
                SIDBuilding = NodoSel.Tag.SIDBuilding

                If SwCercaStringaAggiuntiva Then

                    Dim ScegliFiltriDialog As New FormCercaElementi
                    SwCercaAggiuntiva = False
                    ' The dialog decides whether the building list is built.
                    SwSelezionata = ScegliFiltriDialog.ShowDialogConDati(ElementoDaCercareAggiuntivo, SwCercaAggiuntiva)

                End If

                If SwSelezionata Then

                    VisualizzaDisinstallati = False

                    k = 0

                    ' Buildings is the root table of this branch.
                    SelectCancellati = " from Buildings"

                    ' The join to Postazioni matches all four key columns of the building.
                    FromQuery = " inner join Postazioni"
                    FromQuery &= "   on (Buildings.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    FromQuery &= "   and Buildings.SIDArea = Postazioni.SIDArea"
                    FromQuery &= "   and Buildings.SIDSito = Postazioni.SIDSito"
                    FromQuery &= "   and Buildings.SIDBuilding = Postazioni.SIDBuilding)"

                    ' Hardware follows from the workstations of the building.
                    FromQuery &= " inner join Hardware"
                    FromQuery &= "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    FromQuery &= "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"

                    FromQuery &= " inner join HardwareComponentiSoftware"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                    FromQuery &= "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"

                    ' The building's key columns are tested on the root table, from the
                    ' organisation down to SIDBuilding.
                    WhereQuery = " where Buildings.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuery &= "   and Buildings.SIDArea = '" & SIDArea.ToString & "'"
                    WhereQuery &= "   and Buildings.SIDSito = '" & SIDSito.ToString & "'"
                    WhereQuery &= "   and Buildings.SIDSito = '" & SIDSito.ToString & "'"
                    WhereQuery &= "   and Buildings.SIDBuilding = '" & SIDBuilding.ToString & "'"

                    If Trim(ElementoDaCercareAggiuntivo) <> "" Then
                        WhereQuery &= "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" & Replace(UCase(Trim(ElementoDaCercareAggiuntivo)), "'", "''") & "%'"
                    End If

                    SelectCancellatiSistema = " from Hardware"

                    FromQuerySistema = " inner join Organizzazioni"
                    FromQuerySistema &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    ' The second query filters the building through Postazioni, without joining
                    ' Buildings.
                    FromQuerySistema &= " inner join Postazioni"
                    FromQuerySistema &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    FromQuerySistema &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    WhereQuerySistema = " and Postazioni.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuerySistema &= " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    WhereQuerySistema &= " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    ' The building condition is the last of the four on Postazioni.
                    WhereQuerySistema &= " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"

                    ' A resource text for the building, followed by the node caption.
                    TitoloQuerySistema = My.Resources.Elenco_applicazioni_installate_per_building & " " & NodoSel.Text

                    SwInserisciClausolaNoScarico = False

                    RaiseEvent RichiestaQueryElencoSoftwareApplicazioni350(
                        k,
                        NomeServer, NomeDatabase, ConnectionTimeOut_internal,
                        CodiceOrganizzazione, GUID_NULLO,
                        VisualizzaDisinstallati,
                        SelectCancellati, FromQuery, WhereQuery, TitoloQuerySistema,
                        SwCercaAggiuntiva,
                        SwInserisciClausolaNoScarico,
                        SelectCancellatiSistema, FromQuerySistema, WhereQuerySistema)

                End If

            ' A floor adds SIDPiano to the building key, giving five columns in the join and in
            ' the where clause.
            Case TipoNodoAlberoStruttura.GSTipoPiano

                Dim CodiceOrganizzazione As New Guid
                CodiceOrganizzazione = NodoSel.Tag.SIDOrganizzazione

                Dim SIDArea As New Guid
                SIDArea = NodoSel.Tag.SIDArea

                Dim SIDSito As New Guid
                SIDSito = NodoSel.Tag.SIDSito

                Dim SIDBuilding As New Guid
                SIDBuilding = NodoSel.Tag.SIDBuilding

                Dim SIDPiano As New Guid
                ' Floor key, the fifth part of the location key.
                SIDPiano = NodoSel.Tag.SIDPiano

                If SwCercaStringaAggiuntiva Then

                    Dim ScegliFiltriDialog As New FormCercaElementi
                    SwCercaAggiuntiva = False
                    ' Preset False before the dialog, as in every location branch.
                    SwSelezionata = ScegliFiltriDialog.ShowDialogConDati(ElementoDaCercareAggiuntivo, SwCercaAggiuntiva)

                End If

                If SwSelezionata Then

                    VisualizzaDisinstallati = False

                    k = 0

                    ' Piani is the root table of this branch.
                    SelectCancellati = " from Piani"

                    FromQuery = " inner join Postazioni"
                    FromQuery &= "   on (Piani.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    FromQuery &= "   and Piani.SIDArea = Postazioni.SIDArea"
                    FromQuery &= "   and Piani.SIDSito = Postazioni.SIDSito"
                    FromQuery &= "   and Piani.SIDBuilding = Postazioni.SIDBuilding"
                    ' The fifth comparison closes the on condition on Postazioni.
                    FromQuery &= "   and Piani.SIDPiano = Postazioni.SIDPiano)"

                    FromQuery &= " inner join Hardware"
                    FromQuery &= "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    FromQuery &= "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"

                    FromQuery &= " inner join HardwareComponentiSoftware"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                    FromQuery &= "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"

                    ' The where clause repeats the floor's key columns on Piani.
                    WhereQuery = " where Piani.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuery &= "   and Piani.SIDArea = '" & SIDArea.ToString & "'"
                    WhereQuery &= "   and Piani.SIDSito = '" & SIDSito.ToString & "'"
                    WhereQuery &= "   and Piani.SIDSito = '" & SIDSito.ToString & "'"
                    WhereQuery &= "   and Piani.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    WhereQuery &= "   and Piani.SIDPiano = '" & SIDPiano.ToString & "'"

                    If Trim(ElementoDaCercareAggiuntivo) <> "" Then
                        WhereQuery &= "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" & Replace(UCase(Trim(ElementoDaCercareAggiuntivo)), "'", "''") & "%'"
                    End If

                    SelectCancellatiSistema = " from Hardware"

                    FromQuerySistema = " inner join Organizzazioni"
                    FromQuerySistema &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    ' Same workstation join as in the other location branches of the second query.
                    FromQuerySistema &= " inner join Postazioni"
                    FromQuerySistema &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    FromQuerySistema &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    WhereQuerySistema = " and Postazioni.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuerySistema &= " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    WhereQuerySistema &= " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    WhereQuerySistema &= " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    ' The floor condition completes the five-part filter on Postazioni.
                    WhereQuerySistema &= " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"

                    ' A resource text for the floor, followed by the node caption.
                    TitoloQuerySistema = My.Resources.Elenco_applicazioni_installate_per_piano & " " & NodoSel.Text

                    SwInserisciClausolaNoScarico = False

                    RaiseEvent RichiestaQueryElencoSoftwareApplicazioni350(
                        k,
                        NomeServer, NomeDatabase, ConnectionTimeOut_internal,
                        CodiceOrganizzazione, GUID_NULLO,
                        VisualizzaDisinstallati,
                        SelectCancellati, FromQuery, WhereQuery, TitoloQuerySistema,
                        SwCercaAggiuntiva,
                        SwInserisciClausolaNoScarico,
                        SelectCancellatiSistema, FromQuerySistema, WhereQuerySistema)


                End If

            ' A room adds SIDRoom to the floor key. The join to Postazioni compares all six
            ' columns.
            Case TipoNodoAlberoStruttura.GSTipoRoom

                Dim CodiceOrganizzazione As New Guid
                CodiceOrganizzazione = NodoSel.Tag.SIDOrganizzazione

                Dim SIDArea As New Guid
                SIDArea = NodoSel.Tag.SIDArea

                Dim SIDSito As New Guid
                SIDSito = NodoSel.Tag.SIDSito

                Dim SIDBuilding As New Guid
                SIDBuilding = NodoSel.Tag.SIDBuilding

                Dim SIDPiano As New Guid
                SIDPiano = NodoSel.Tag.SIDPiano

                Dim SIDRoom As New Guid
                ' Room key, the sixth part of the location key.
                SIDRoom = NodoSel.Tag.SIDRoom

                If SwCercaStringaAggiuntiva Then

                    Dim ScegliFiltriDialog As New FormCercaElementi
                    SwCercaAggiuntiva = False
                    ' The dialog decides whether the room list is built.
                    SwSelezionata = ScegliFiltriDialog.ShowDialogConDati(ElementoDaCercareAggiuntivo, SwCercaAggiuntiva)

                End If

                If SwSelezionata Then

                    VisualizzaDisinstallati = False

                    k = 0

                    ' Rooms is the root table of this branch.
                    SelectCancellati = " from Rooms"

                    FromQuery = " inner join Postazioni"
                    FromQuery &= "   on (Rooms.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    FromQuery &= "   and Rooms.SIDArea = Postazioni.SIDArea"
                    FromQuery &= "   and Rooms.SIDSito = Postazioni.SIDSito"
                    FromQuery &= "   and Rooms.SIDBuilding = Postazioni.SIDBuilding"
                    FromQuery &= "   and Rooms.SIDPiano = Postazioni.SIDPiano"
                    ' Six columns must all match for a workstation to belong to the room.
                    FromQuery &= "   and Rooms.SIDRoom = Postazioni.SIDRoom)"

                    FromQuery &= " inner join Hardware"
                    FromQuery &= "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    FromQuery &= "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"

                    FromQuery &= " inner join HardwareComponentiSoftware"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                    FromQuery &= "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"

                    ' Six where conditions mirror the six join columns.
                    WhereQuery = " where Rooms.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuery &= "   and Rooms.SIDArea = '" & SIDArea.ToString & "'"
                    WhereQuery &= "   and Rooms.SIDSito = '" & SIDSito.ToString & "'"
                    WhereQuery &= "   and Rooms.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    WhereQuery &= "   and Rooms.SIDPiano = '" & SIDPiano.ToString & "'"
                    WhereQuery &= "   and Rooms.SIDRoom = '" & SIDRoom.ToString & "'"

                    If Trim(ElementoDaCercareAggiuntivo) <> "" Then
                        WhereQuery &= "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" & Replace(UCase(Trim(ElementoDaCercareAggiuntivo)), "'", "''") & "%'"
                    End If

                    SelectCancellatiSistema = " from Hardware"

                    FromQuerySistema = " inner join Organizzazioni"
                    FromQuerySistema &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    FromQuerySistema &= " inner join Postazioni"
                    FromQuerySistema &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    FromQuerySistema &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    WhereQuerySistema = " and Postazioni.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuerySistema &= " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    WhereQuerySistema &= " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    WhereQuerySistema &= " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    WhereQuerySistema &= " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    ' The room condition completes the six-part filter on Postazioni.
                    WhereQuerySistema &= " and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"

                    ' A resource text for the room, followed by the node caption.
                    TitoloQuerySistema = My.Resources.Elenco_applicazioni_installate_per_room & " " & NodoSel.Text

                    SwInserisciClausolaNoScarico = False

                    RaiseEvent RichiestaQueryElencoSoftwareApplicazioni350(
                        k,
                        NomeServer, NomeDatabase, ConnectionTimeOut_internal,
                        CodiceOrganizzazione, GUID_NULLO,
                        VisualizzaDisinstallati,
                        SelectCancellati, FromQuery, WhereQuery, TitoloQuerySistema,
                        SwCercaAggiuntiva,
                        SwInserisciClausolaNoScarico,
                        SelectCancellatiSistema, FromQuerySistema, WhereQuerySistema)

                End If

            ' The workstation branch starts at Postazioni itself, so the location key is checked
            ' only in the where clause and the chain of parent tables is skipped.
            Case TipoNodoAlberoStruttura.GSTipoPostazione

                Dim CodiceOrganizzazione As New Guid
                CodiceOrganizzazione = NodoSel.Tag.SIDOrganizzazione

                Dim SIDArea As New Guid
                SIDArea = NodoSel.Tag.SIDArea

                Dim SIDSito As New Guid
                SIDSito = NodoSel.Tag.SIDSito

                Dim SIDBuilding As New Guid
                SIDBuilding = NodoSel.Tag.SIDBuilding

                Dim SIDPiano As New Guid
                SIDPiano = NodoSel.Tag.SIDPiano

                Dim SIDRoom As New Guid
                SIDRoom = NodoSel.Tag.SIDRoom

                Dim SIDPostazione As New Guid
                ' Workstation key, the last part of the location key.
                SIDPostazione = NodoSel.Tag.SIDPostazione

                If SwCercaStringaAggiuntiva Then

                    Dim ScegliFiltriDialog As New FormCercaElementi
                    SwCercaAggiuntiva = False
                    ' Preset False, as in the other location branches.
                    SwSelezionata = ScegliFiltriDialog.ShowDialogConDati(ElementoDaCercareAggiuntivo, SwCercaAggiuntiva)

                End If

                If SwSelezionata Then

                    VisualizzaDisinstallati = False

                    k = 0

                    ' Postazioni is both the root table and the table holding every location key.
                    SelectCancellati = " from Postazioni"

                    ' With Postazioni as the root, Hardware is joined straight to it.
                    FromQuery = " inner join Hardware"
                    FromQuery &= "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    FromQuery &= "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"

                    FromQuery &= " inner join HardwareComponentiSoftware"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                    FromQuery &= "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"

                    ' The location keys are checked on Postazioni itself, ending with
                    ' SIDPostazione.
                    WhereQuery = " where Postazioni.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuery &= "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    WhereQuery &= "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    WhereQuery &= "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    WhereQuery &= "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    WhereQuery &= "   and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    WhereQuery &= "   and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                    ' The workstation id is the narrowest condition. The ones before it tie it to
                    ' its organisation and location chain.
                    WhereQuery &= "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"

                    If Trim(ElementoDaCercareAggiuntivo) <> "" Then
                        WhereQuery &= "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" & Replace(UCase(Trim(ElementoDaCercareAggiuntivo)), "'", "''") & "%'"
                    End If

                    SelectCancellatiSistema = " from Hardware"

                    FromQuerySistema = " inner join Organizzazioni"
                    FromQuerySistema &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    FromQuerySistema &= " inner join Postazioni"
                    FromQuerySistema &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    FromQuerySistema &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' The second query tests the same keys on Postazioni after joining it to
                    ' Hardware.
                    WhereQuerySistema = " and Postazioni.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuerySistema &= " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    WhereQuerySistema &= " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    WhereQuerySistema &= " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    WhereQuerySistema &= " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    WhereQuerySistema &= " and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                    ' The workstation condition ends the second where fragment.
                    WhereQuerySistema &= " and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"

                    ' A resource text for the workstation, followed by the node caption.
                    TitoloQuerySistema = My.Resources.Elenco_applicazioni_installate_per_postazione & " " & NodoSel.Text

                    SwInserisciClausolaNoScarico = False

                    RaiseEvent RichiestaQueryElencoSoftwareApplicazioni350(
                        k,
                        NomeServer, NomeDatabase, ConnectionTimeOut_internal,
                        CodiceOrganizzazione, GUID_NULLO,
                        VisualizzaDisinstallati,
                        SelectCancellati, FromQuery, WhereQuery, TitoloQuerySistema,
                        SwCercaAggiuntiva,
                        SwInserisciClausolaNoScarico,
                        SelectCancellatiSistema, FromQuerySistema, WhereQuerySistema)

                End If

            ' Single hardware branch. There is no yes/no prompt and no discharge clause in the
            ' where fragments. Both queries are pinned to one SIDHardware within the organisation.
            Case TipoNodoAlberoStruttura.GSTipoSistema

                Dim CodiceOrganizzazione As New Guid
                CodiceOrganizzazione = NodoSel.Tag.SIDOrganizzazione

                ' Used only to set SwCercaAggiuntiva below. It does not appear in any fragment.
                Dim SIDPostazione As New Guid
                SIDPostazione = NodoSel.Tag.SIDPostazione

                Dim SIDHardware As New Guid
                ' This key pins both queries and is passed to the event in place of GUID_NULLO.
                SIDHardware = NodoSel.Tag.SIDHardware

                If SwCercaStringaAggiuntiva Then

                    Dim ScegliFiltriDialog As New FormCercaElementi
                    SwCercaAggiuntiva = False
                    ' Only the return value of the dialog matters here, since the flag is
                    ' recomputed below.
                    SwSelezionata = ScegliFiltriDialog.ShowDialogConDati(ElementoDaCercareAggiuntivo, SwCercaAggiuntiva)

                End If

                If SwSelezionata Then

                    VisualizzaDisinstallati = False

                    k = 0

                    ' This branch overrides SwCercaAggiuntiva after the dialog. It becomes True
                    ' exactly when this hardware sits on the discharge workstation
                    ' GUID_POSTAZIONE_SCARICO_250. The handler therefore receives the machine's
                    ' state, not the dialog's result. Both sides are formatted by the same
                    ' ToString, so the text comparison agrees with comparing the Guid values.
                    If SIDPostazione.ToString = GUID_POSTAZIONE_SCARICO_250.ToString Then

                        ' True for a machine on the discharge workstation.
                        SwCercaAggiuntiva = True

                    Else

                        ' False for a machine on any other workstation.
                        SwCercaAggiuntiva = False

                    End If

                    ' The source is Hardware, joined directly to its components. No location table
                    ' is involved.
                    SelectCancellati = " from Hardware"

                    ' A single join. Each component row of this machine gives one result row.
                    FromQuery = " inner join HardwareComponentiSoftware"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                    FromQuery &= "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"

                    ' Example: for hardware H in organisation O with the filter "sql", WhereQuery
                    ' is " where Hardware.SIDOrganizzazione = 'O'   and Hardware.SIDHardware = 'H'
                    ' and upper(...) like '%SQL%'".
                    WhereQuery = " where Hardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    ' Both key columns pin the result to this one machine in this organisation.
                    WhereQuery &= "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

                    ' No OpCancellati follows, since this branch never assigns it.
                    If Trim(ElementoDaCercareAggiuntivo) <> "" Then
                        WhereQuery &= "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" & Replace(UCase(Trim(ElementoDaCercareAggiuntivo)), "'", "''") & "%'"
                    End If

                    SelectCancellatiSistema = " from Hardware"

                    FromQuerySistema = " inner join Organizzazioni"
                    FromQuerySistema &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereQuerySistema = " and Hardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    ' The second query is pinned to the same machine.
                    WhereQuerySistema &= " and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

                    ' A resource text for the single system, followed by the node caption.
                    TitoloQuerySistema = My.Resources.Elenco_applicazioni_installate_per_sistema & " " & NodoSel.Text

                    ' Only this branch passes True here. It is also the only branch that passes
                    ' SIDHardware to the event in place of GUID_NULLO.
                    SwInserisciClausolaNoScarico = True

                    ' Unlike every other branch, the sixth argument is SIDHardware.
                    RaiseEvent RichiestaQueryElencoSoftwareApplicazioni350(
                        k,
                        NomeServer, NomeDatabase, ConnectionTimeOut_internal,
                        CodiceOrganizzazione, SIDHardware,
                        VisualizzaDisinstallati,
                        SelectCancellati, FromQuery, WhereQuery, TitoloQuerySistema,
                        SwCercaAggiuntiva,
                        SwInserisciClausolaNoScarico,
                        SelectCancellatiSistema, FromQuerySistema, WhereQuerySistema)

                End If

            ' Service branches: hardware comes from the link table
            ' SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware filtered by the
            ' group key. The list is then built as a derived table, so k is 1 here.
            Case TipoNodoAlberoStruttura.GSTipoOrganizzazioneGruppoDiServizi

                Dim CodiceOrganizzazione As New Guid
                CodiceOrganizzazione = NodoSel.Tag.SIDOrganizzazione

                Dim SIDGruppoDiServizi As New Guid
                ' Service group key read from the Tag member SIDGruppoDiServizi.
                SIDGruppoDiServizi = NodoSel.Tag.SIDGruppoDiServizi

                If SwCercaStringaAggiuntiva Then

                    Dim ScegliFiltriDialog As New FormCercaElementi
                    SwCercaAggiuntiva = True
                    ' As in the attribute branches, the flag is preset True before this call.
                    SwSelezionata = ScegliFiltriDialog.ShowDialogConDati(ElementoDaCercareAggiuntivo, SwCercaAggiuntiva)
                Else


                    ' The prompt's answer decides the discharge clause placed inside the derived
                    ' table and in the second query.
                    Select Case MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco,
                                   MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                                   My.Resources.Attenzione)

                        Case MsgBoxResult.No

                            SwCercaAggiuntiva = False

                        Case MsgBoxResult.Yes

                            SwCercaAggiuntiva = True

                    End Select

                End If

                If SwSelezionata Then

                    If SwCercaAggiuntiva = False Then

                        ' In this branch the clause is placed inside the innermost select, where
                        ' Hardware is in scope.
                        OpCancellati = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                    Else

                        OpCancellati = ""

                    End If

                    ' Sent as False, as in every branch.
                    VisualizzaDisinstallati = False

                    ' k = 1 tells the handler that SelectCancellati is a complete from clause
                    ' built on a derived table. Only the three service branches send 1. All other
                    ' branches send 0 with flat from, join and where fragments.
                    k = 1

                    ' With k = 1, SelectCancellati holds the whole source as a derived table, and
                    ' FromQuery and WhereQuery stay empty. The distinct runs over provider,
                    ' description, automatic-update flag and SIDHardware. If one hardware appears
                    ' in several link-table rows of the same group, it gives one row per software
                    ' per machine.
                    SelectCancellati = "  from (select distinct SoftwareProvider, DescrizioneComponenteSoftware, AggiornamentoAutomatico, SIDHardware" &
                                       "    from (select HardwareComponentiSoftware.SoftwareProvider as SoftwareProvider," &
                                       "            HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware," &
                                       "            HardwareComponentiSoftware.AggiornamentoAutomatico as AggiornamentoAutomatico, Hardware.SIDHardware" &
                                       "            from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware" &
                                       "            inner join Hardware" &
                                       "              on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione" &
                                       "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)" &
                                       "            inner join HardwareComponentiSoftware" &
                                       "              on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione" &
                                       "              and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"


                    ' The group conditions, the optional text filter and the discharge clause all
                    ' go inside the innermost select, before the parenthesis appended below. That
                    ' is why the filter is added to SelectCancellati here and not to WhereQuery.
                    SelectCancellati &= "            where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    ' The group conditions go on the link table, so only hardware linked to this
                    ' group enters the derived table.
                    SelectCancellati &= "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"

                    If Trim(ElementoDaCercareAggiuntivo) <> "" Then
                        ' Same quoting and LIKE rules as in the flat branches.
                        SelectCancellati &= "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" & Replace(UCase(Trim(ElementoDaCercareAggiuntivo)), "'", "''") & "%'"
                    End If

                    ' This line closes the innermost select. The next two lines close the distinct
                    ' select as QueryInterna and name the outer derived table QueryMediana. The
                    ' result has the shape " from (select distinct ... from (select ... where ...
                    ' [filter] [discharge]) as QueryInterna) as QueryMediana". Any condition must
                    ' be added before this line. Text added after it would sit outside both
                    ' derived tables.
                    SelectCancellati &= OpCancellati & ")"
                    ' QueryInterna names the innermost derived table. SQL Server requires an alias
                    ' on every derived table.
                    SelectCancellati &= "          as QueryInterna)"
                    ' Example: a machine linked to the group by two link rows with three
                    ' components that differ in provider, description or update flag gives six
                    ' inner rows, and the distinct reduces them to three.
                    SelectCancellati &= "    as QueryMediana"

                    ' Both are emptied because the derived table in SelectCancellati already
                    ' carries every join and condition. The handler gets nothing else to append
                    ' after QueryMediana.
                    FromQuery = ""
                    ' Left empty, so nothing is appended after QueryMediana.
                    WhereQuery = ""

                    ' The second query for services is rooted at the link table. It joins
                    ' Hardware, HardwareComponentiSoftware and Organizzazioni, and its conditions
                    ' are on the link table's key columns.
                    SelectCancellatiSistema = " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"

                    ' The link table is joined to Hardware on organisation and hardware id.
                    FromQuerySistema = " inner join Hardware"
                    FromQuerySistema &= "   on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    FromQuerySistema &= "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"

                    ' The components join makes the second query return one row per component of
                    ' each linked machine.
                    FromQuerySistema &= " inner join HardwareComponentiSoftware"
                    FromQuerySistema &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                    FromQuerySistema &= "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"

                    ' Organizzazioni is joined last, after the components.
                    FromQuerySistema &= " inner join Organizzazioni"
                    FromQuerySistema &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    ' The conditions are on the link table's own key columns.
                    WhereQuerySistema = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuerySistema &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    ' The same OpCancellati used inside the derived table ends this fragment, so
                    ' both queries treat discharged hardware alike.
                    WhereQuerySistema &= OpCancellati

                    ' A resource text for the service group, followed by the node caption.
                    TitoloQuerySistema = My.Resources.Elenco_applicazioni_installate_per_gruppo_di_servizi & " " & NodoSel.Text

                    SwInserisciClausolaNoScarico = False

                    ' k is 1 here, and FromQuery and WhereQuery are empty strings.
                    RaiseEvent RichiestaQueryElencoSoftwareApplicazioni350(
                        k,
                        NomeServer, NomeDatabase, ConnectionTimeOut_internal,
                        CodiceOrganizzazione, GUID_NULLO,
                        VisualizzaDisinstallati,
                        SelectCancellati, FromQuery, WhereQuery, TitoloQuerySistema,
                        SwCercaAggiuntiva,
                        SwInserisciClausolaNoScarico,
                        SelectCancellatiSistema, FromQuerySistema, WhereQuerySistema)

                End If

            ' As the group branch, with SIDServizioEnterprise added to the conditions inside the
            ' innermost select and to WhereQuerySistema.
            Case TipoNodoAlberoStruttura.GSTipoServizioEnterprise

                Dim CodiceOrganizzazione As New Guid
                CodiceOrganizzazione = NodoSel.Tag.SIDOrganizzazione

                Dim SIDGruppoDiServizi As New Guid
                SIDGruppoDiServizi = NodoSel.Tag.SIDGruppoDiServizi

                Dim SIDServizioEnterprise As New Guid
                ' Enterprise service key, the third key read from the Tag in this branch.
                SIDServizioEnterprise = NodoSel.Tag.SIDServizioEnterprise

                If SwCercaStringaAggiuntiva Then

                    Dim ScegliFiltriDialog As New FormCercaElementi
                    SwCercaAggiuntiva = True
                    ' The dialog may cancel the branch.
                    SwSelezionata = ScegliFiltriDialog.ShowDialogConDati(ElementoDaCercareAggiuntivo, SwCercaAggiuntiva)
                Else


                    Select Case MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco,
                                   MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                                   My.Resources.Attenzione)

                        Case MsgBoxResult.No

                            SwCercaAggiuntiva = False

                        Case MsgBoxResult.Yes

                            SwCercaAggiuntiva = True

                    End Select

                End If

                If SwSelezionata Then

                    If SwCercaAggiuntiva = False Then

                        ' The clause is placed inside the innermost select.
                        OpCancellati = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                    Else

                        OpCancellati = ""

                    End If

                    VisualizzaDisinstallati = False

                    ' Derived-table form, as in the group branch.
                    k = 1

                    ' Same inner select as the group branch. Only the conditions added next
                    ' differ.
                    SelectCancellati = "  from (select distinct SoftwareProvider, DescrizioneComponenteSoftware, AggiornamentoAutomatico, SIDHardware" &
                                       "    from (select HardwareComponentiSoftware.SoftwareProvider as SoftwareProvider," &
                                       "            HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware," &
                                       "            HardwareComponentiSoftware.AggiornamentoAutomatico as AggiornamentoAutomatico, Hardware.SIDHardware" &
                                       "            from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware" &
                                       "            inner join Hardware" &
                                       "              on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione" &
                                       "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)" &
                                       "            inner join HardwareComponentiSoftware" &
                                       "              on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione" &
                                       "              and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"


                    ' The organisation and group conditions come first, in the same order as the
                    ' group branch.
                    SelectCancellati &= "            where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    SelectCancellati &= "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    ' The extra key column goes before the filter and the closing parenthesis,
                    ' like the two conditions above it.
                    SelectCancellati &= "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"

                    If Trim(ElementoDaCercareAggiuntivo) <> "" Then
                        SelectCancellati &= "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" & Replace(UCase(Trim(ElementoDaCercareAggiuntivo)), "'", "''") & "%'"
                    End If

                    ' OpCancellati and the closing parenthesis end the innermost select.
                    SelectCancellati &= OpCancellati & ")"
                    ' Closes the distinct select and names the innermost table QueryInterna.
                    SelectCancellati &= "          as QueryInterna)"
                    ' QueryMediana is the name of the outermost derived table.
                    SelectCancellati &= "    as QueryMediana"

                    ' Emptied because every join is inside SelectCancellati.
                    FromQuery = ""
                    WhereQuery = ""

                    ' The second query again starts from the link table.
                    SelectCancellatiSistema = " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"

                    FromQuerySistema = " inner join Hardware"
                    FromQuerySistema &= "   on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    FromQuerySistema &= "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"

                    FromQuerySistema &= " inner join HardwareComponentiSoftware"
                    FromQuerySistema &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                    FromQuerySistema &= "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"

                    FromQuerySistema &= " inner join Organizzazioni"
                    FromQuerySistema &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"


                    WhereQuerySistema = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuerySistema &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    ' The enterprise service condition narrows the link rows to this service.
                    WhereQuerySistema &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                    ' The discharge clause ends the second where fragment.
                    WhereQuerySistema &= OpCancellati

                    ' A resource text for the enterprise service, followed by the node caption.
                    TitoloQuerySistema = My.Resources.Elenco_applicazioni_installate_per_servizio_enterprise & " " & NodoSel.Text

                    SwInserisciClausolaNoScarico = False

                    ' Same argument layout as the group branch.
                    RaiseEvent RichiestaQueryElencoSoftwareApplicazioni350(
                        k,
                        NomeServer, NomeDatabase, ConnectionTimeOut_internal,
                        CodiceOrganizzazione, GUID_NULLO,
                        VisualizzaDisinstallati,
                        SelectCancellati, FromQuery, WhereQuery, TitoloQuerySistema,
                        SwCercaAggiuntiva,
                        SwInserisciClausolaNoScarico,
                        SelectCancellatiSistema, FromQuerySistema, WhereQuerySistema)

                End If

            ' As the service branch, with SIDGruppoDiOggetti added. All four key columns of the
            ' link table are compared.
            Case TipoNodoAlberoStruttura.GSTipoGruppoDiOggetti

                Dim CodiceOrganizzazione As New Guid
                CodiceOrganizzazione = NodoSel.Tag.SIDOrganizzazione

                Dim SIDGruppoDiServizi As New Guid
                SIDGruppoDiServizi = NodoSel.Tag.SIDGruppoDiServizi

                Dim SIDServizioEnterprise As New Guid
                SIDServizioEnterprise = NodoSel.Tag.SIDServizioEnterprise

                Dim SIDGruppoDiOggetti As New Guid
                ' Object group key, the fourth key of the link table.
                SIDGruppoDiOggetti = NodoSel.Tag.SIDGruppoDiOggetti

                If SwCercaStringaAggiuntiva Then

                    Dim ScegliFiltriDialog As New FormCercaElementi
                    SwCercaAggiuntiva = True
                    ' As in the other service branches, the dialog result gates the whole build.
                    SwSelezionata = ScegliFiltriDialog.ShowDialogConDati(ElementoDaCercareAggiuntivo, SwCercaAggiuntiva)
                Else


                    Select Case MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco,
                                       MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                                       My.Resources.Attenzione)

                        Case MsgBoxResult.No

                            SwCercaAggiuntiva = False

                        Case MsgBoxResult.Yes

                            SwCercaAggiuntiva = True

                    End Select

                End If

                If SwSelezionata Then

                    If SwCercaAggiuntiva = False Then

                        ' The clause is placed inside the innermost select.
                        OpCancellati = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                    Else

                        OpCancellati = ""

                    End If

                    VisualizzaDisinstallati = False

                    ' Derived-table form.
                    k = 1

                    ' Same nested select as the other two service branches.
                    SelectCancellati = "  from (select distinct SoftwareProvider, DescrizioneComponenteSoftware, AggiornamentoAutomatico, SIDHardware" &
                                       "    from (select HardwareComponentiSoftware.SoftwareProvider as SoftwareProvider," &
                                       "            HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware," &
                                       "            HardwareComponentiSoftware.AggiornamentoAutomatico as AggiornamentoAutomatico, Hardware.SIDHardware" &
                                       "            from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware" &
                                       "            inner join Hardware" &
                                       "              on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione" &
                                       "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)" &
                                       "            inner join HardwareComponentiSoftware" &
                                       "              on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione" &
                                       "              and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"

                    ' Four link-table conditions follow, from the organisation down to the object
                    ' group.
                    SelectCancellati &= "            where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    SelectCancellati &= "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    SelectCancellati &= "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                    ' This is the last key condition inside the innermost select. The text filter
                    ' and the discharge clause follow, then the parentheses are closed.
                    SelectCancellati &= "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti.ToString & "'"

                    If Trim(ElementoDaCercareAggiuntivo) <> "" Then
                        SelectCancellati &= "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" & Replace(UCase(Trim(ElementoDaCercareAggiuntivo)), "'", "''") & "%'"
                    End If

                    ' Closes the innermost select after the optional filter and the discharge
                    ' clause.
                    SelectCancellati &= OpCancellati & ")"
                    SelectCancellati &= "          as QueryInterna)"
                    ' The outer alias completes the from text.
                    SelectCancellati &= "    as QueryMediana"

                    ' Left empty, since the joins live inside SelectCancellati.
                    FromQuery = ""
                    WhereQuery = ""

                    ' The second query is rooted at the link table.
                    SelectCancellatiSistema = " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"

                    FromQuerySistema = " inner join Hardware"
                    FromQuerySistema &= "   on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    FromQuerySistema &= "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"

                    FromQuerySistema &= " inner join HardwareComponentiSoftware"
                    FromQuerySistema &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                    FromQuerySistema &= "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"

                    FromQuerySistema &= " inner join Organizzazioni"
                    FromQuerySistema &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereQuerySistema = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuerySistema &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    WhereQuerySistema &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                    ' The object group condition narrows the link rows to this group.
                    WhereQuerySistema &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti.ToString & "'"
                    ' The discharge clause ends the second where fragment.
                    WhereQuerySistema &= OpCancellati

                    ' A resource text for the object group, followed by the node caption.
                    TitoloQuerySistema = My.Resources.Elenco_applicazioni_installate_per_gruppo_di_oggetti & " " & NodoSel.Text

                    SwInserisciClausolaNoScarico = False

                    RaiseEvent RichiestaQueryElencoSoftwareApplicazioni350(
                        k,
                        NomeServer, NomeDatabase, ConnectionTimeOut_internal,
                        CodiceOrganizzazione, GUID_NULLO,
                        VisualizzaDisinstallati,
                        SelectCancellati, FromQuery, WhereQuery, TitoloQuerySistema,
                        SwCercaAggiuntiva,
                        SwInserisciClausolaNoScarico,
                        SelectCancellatiSistema, FromQuerySistema, WhereQuerySistema)

                End If

            ' Hardware is matched on organisation and SIDTipoHardware through TipiHardware.
            Case TipoNodoAlberoStruttura.GSTipoTipoHardware

                Dim CodiceOrganizzazione As New Guid
                CodiceOrganizzazione = NodoSel.Tag.SIDOrganizzazione

                Dim SIDTipoHardware As New Guid
                ' Hardware type key read from the Tag member SIDTipoHardware.
                SIDTipoHardware = NodoSel.Tag.SIDTipoHardware

                ' The caller's flag picks the dialog or the prompt.
                If SwCercaStringaAggiuntiva Then

                    Dim ScegliFiltriDialog As New FormCercaElementi
                    SwCercaAggiuntiva = True
                    SwSelezionata = ScegliFiltriDialog.ShowDialogConDati(ElementoDaCercareAggiuntivo, SwCercaAggiuntiva)
                Else


                    Select Case MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco,
                                   MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                                   My.Resources.Attenzione)

                        Case MsgBoxResult.No

                            SwCercaAggiuntiva = False

                        Case MsgBoxResult.Yes

                            SwCercaAggiuntiva = True

                    End Select

                End If

                If SwSelezionata Then

                    If SwCercaAggiuntiva = False Then

                        ' Built only when the flag is False.
                        OpCancellati = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                    Else

                        OpCancellati = ""

                    End If

                    VisualizzaDisinstallati = False

                    k = 0

                    ' TipiHardware is the root table of this branch.
                    SelectCancellati = " from TipiHardware"

                    FromQuery = " inner join Hardware"
                    FromQuery &= "   on (TipiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    ' Two-column join: organisation and hardware type.
                    FromQuery &= "   and TipiHardware.SIDTipoHardware = Hardware.SIDTipoHardware)"

                    FromQuery &= " inner join HardwareComponentiSoftware"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                    FromQuery &= "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"

                    WhereQuery = " where TipiHardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    ' The where clause mirrors the two join columns on TipiHardware.
                    WhereQuery &= "   and TipiHardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"

                    If Trim(ElementoDaCercareAggiuntivo) <> "" Then
                        WhereQuery &= "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" & Replace(UCase(Trim(ElementoDaCercareAggiuntivo)), "'", "''") & "%'"
                    End If

                    ' The discharge clause, when present, comes last.
                    WhereQuery &= OpCancellati

                    SelectCancellatiSistema = " from Hardware"

                    FromQuerySistema = " inner join Organizzazioni"
                    FromQuerySistema &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereQuerySistema = " and Hardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    ' The second query tests the type on Hardware directly.
                    WhereQuerySistema &= " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"

                    ' A resource text for the hardware type, followed by the node caption.
                    TitoloQuerySistema = My.Resources.Elenco_applicazioni_installate_per_tipo_hardware & " " & NodoSel.Text

                    SwInserisciClausolaNoScarico = False

                    RaiseEvent RichiestaQueryElencoSoftwareApplicazioni350(
                        k,
                        NomeServer, NomeDatabase, ConnectionTimeOut_internal,
                        CodiceOrganizzazione, GUID_NULLO,
                        VisualizzaDisinstallati,
                        SelectCancellati, FromQuery, WhereQuery, TitoloQuerySistema,
                        SwCercaAggiuntiva,
                        SwInserisciClausolaNoScarico,
                        SelectCancellatiSistema, FromQuerySistema, WhereQuerySistema)

                End If


            ' A producer is keyed by hardware type and producer together. The join and both where
            ' fragments compare SIDTipoHardware as well as SIDProduttoreHardware.
            Case TipoNodoAlberoStruttura.GSTipoProduttoreHardware

                Dim CodiceOrganizzazione As New Guid
                CodiceOrganizzazione = NodoSel.Tag.SIDOrganizzazione

                Dim SIDTipoHardware As New Guid
                SIDTipoHardware = NodoSel.Tag.SIDTipoHardware

                Dim SIDProduttoreHardware As New Guid
                ' Producer key read from the Tag member SIDProduttoreHardware.
                SIDProduttoreHardware = NodoSel.Tag.SIDProduttoreHardware

                If SwCercaStringaAggiuntiva Then

                    Dim ScegliFiltriDialog As New FormCercaElementi
                    SwCercaAggiuntiva = True
                    SwSelezionata = ScegliFiltriDialog.ShowDialogConDati(ElementoDaCercareAggiuntivo, SwCercaAggiuntiva)
                Else


                    Select Case MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco,
                                   MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                                   My.Resources.Attenzione)

                        Case MsgBoxResult.No

                            SwCercaAggiuntiva = False

                        Case MsgBoxResult.Yes

                            SwCercaAggiuntiva = True

                    End Select

                End If

                If SwSelezionata Then

                    If SwCercaAggiuntiva = False Then

                        OpCancellati = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                    Else

                        OpCancellati = ""

                    End If

                    VisualizzaDisinstallati = False

                    k = 0

                    ' ProduttoriHardware is the root table of this branch.
                    SelectCancellati = " from ProduttoriHardware"

                    FromQuery = " inner join Hardware"
                    FromQuery &= "   on (ProduttoriHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    FromQuery &= "   and ProduttoriHardware.SIDTipoHardware = Hardware.SIDTipoHardware"
                    ' Three-column join: organisation, type and producer.
                    FromQuery &= "   and ProduttoriHardware.SIDProduttoreHardware = Hardware.SIDProduttoreHardware)"

                    FromQuery &= " inner join HardwareComponentiSoftware"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                    FromQuery &= "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"

                    WhereQuery = " where ProduttoriHardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuery &= "   and ProduttoriHardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    ' The three where conditions mirror the join columns.
                    WhereQuery &= "   and ProduttoriHardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"

                    If Trim(ElementoDaCercareAggiuntivo) <> "" Then
                        WhereQuery &= "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" & Replace(UCase(Trim(ElementoDaCercareAggiuntivo)), "'", "''") & "%'"
                    End If

                    ' The discharge clause, when present, comes last.
                    WhereQuery &= OpCancellati

                    SelectCancellatiSistema = " from Hardware"

                    FromQuerySistema = " inner join Organizzazioni"
                    FromQuerySistema &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereQuerySistema = " and Hardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuerySistema &= " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    ' The second query tests the producer and type on Hardware.
                    WhereQuerySistema &= " and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"

                    ' A resource text for the producer, followed by the node caption.
                    TitoloQuerySistema = My.Resources.Elenco_applicazioni_installate_per_produttore & " " & NodoSel.Text

                    SwInserisciClausolaNoScarico = False

                    RaiseEvent RichiestaQueryElencoSoftwareApplicazioni350(
                        k,
                        NomeServer, NomeDatabase, ConnectionTimeOut_internal,
                        CodiceOrganizzazione, GUID_NULLO,
                        VisualizzaDisinstallati,
                        SelectCancellati, FromQuery, WhereQuery, TitoloQuerySistema,
                        SwCercaAggiuntiva,
                        SwInserisciClausolaNoScarico,
                        SelectCancellatiSistema, FromQuerySistema, WhereQuerySistema)

                End If

            ' A model adds SIDModelloHardware to the producer key, so four columns are matched in
            ' the join and in both where fragments.
            Case TipoNodoAlberoStruttura.GSTipoModelloHardware


                Dim CodiceOrganizzazione As New Guid
                CodiceOrganizzazione = NodoSel.Tag.SIDOrganizzazione

                Dim SIDTipoHardware As New Guid
                SIDTipoHardware = NodoSel.Tag.SIDTipoHardware

                Dim SIDProduttoreHardware As New Guid
                SIDProduttoreHardware = NodoSel.Tag.SIDProduttoreHardware

                Dim SIDModelloHardware As New Guid
                ' Model key read from the Tag member SIDModelloHardware.
                SIDModelloHardware = NodoSel.Tag.SIDModelloHardware

                If SwCercaStringaAggiuntiva Then

                    Dim ScegliFiltriDialog As New FormCercaElementi
                    SwCercaAggiuntiva = True
                    SwSelezionata = ScegliFiltriDialog.ShowDialogConDati(ElementoDaCercareAggiuntivo, SwCercaAggiuntiva)
                Else


                    Select Case MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco,
                                   MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                                   My.Resources.Attenzione)

                        Case MsgBoxResult.No

                            SwCercaAggiuntiva = False

                        Case MsgBoxResult.Yes

                            SwCercaAggiuntiva = True

                    End Select

                End If

                If SwSelezionata Then

                    If SwCercaAggiuntiva = False Then

                        OpCancellati = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                    Else

                        OpCancellati = ""

                    End If

                    VisualizzaDisinstallati = False

                    k = 0

                    ' ModelliHardware is the root table of this branch.
                    SelectCancellati = " from ModelliHardware"

                    FromQuery = " inner join Hardware"
                    FromQuery &= "   on (ModelliHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    FromQuery &= "   and ModelliHardware.SIDTipoHardware = Hardware.SIDTipoHardware"
                    FromQuery &= "   and ModelliHardware.SIDProduttoreHardware = Hardware.SIDProduttoreHardware"
                    ' The model join closes the parenthesis opened on the organisation condition.
                    ' All four comparisons form one on clause.
                    FromQuery &= "   and ModelliHardware.SIDModelloHardware = Hardware.SIDModelloHardware)"

                    FromQuery &= " inner join HardwareComponentiSoftware"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                    FromQuery &= "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"

                    WhereQuery = " where ModelliHardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuery &= "   and ModelliHardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    WhereQuery &= "   and ModelliHardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    ' Four where conditions mirror the four join columns.
                    WhereQuery &= "   and ModelliHardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"

                    If Trim(ElementoDaCercareAggiuntivo) <> "" Then
                        WhereQuery &= "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" & Replace(UCase(Trim(ElementoDaCercareAggiuntivo)), "'", "''") & "%'"
                    End If

                    ' The discharge clause, when present, comes last.
                    WhereQuery &= OpCancellati

                    SelectCancellatiSistema = " from Hardware"

                    FromQuerySistema = " inner join Organizzazioni"
                    FromQuerySistema &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereQuerySistema = " and Hardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    WhereQuerySistema &= " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    WhereQuerySistema &= " and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    ' The second query tests all four model columns on Hardware.
                    WhereQuerySistema &= " and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"

                    ' A resource text for the model, followed by the node caption.
                    TitoloQuerySistema = My.Resources.Elenco_applicazioni_installate_per_modello & " " & NodoSel.Text

                    SwInserisciClausolaNoScarico = False

                    RaiseEvent RichiestaQueryElencoSoftwareApplicazioni350(
                        k,
                        NomeServer, NomeDatabase, ConnectionTimeOut_internal,
                        CodiceOrganizzazione, GUID_NULLO,
                        VisualizzaDisinstallati,
                        SelectCancellati, FromQuery, WhereQuery, TitoloQuerySistema,
                        SwCercaAggiuntiva,
                        SwInserisciClausolaNoScarico,
                        SelectCancellatiSistema, FromQuerySistema, WhereQuerySistema)

                End If

            ' Same pattern, keyed on SIDFlag3Hardware through TipiFlag3Hardware.
            Case 171

                Dim CodiceOrganizzazione As New Guid
                CodiceOrganizzazione = NodoSel.Tag.SIDOrganizzazione

                Dim SIDFlag3Hardware As New Guid
                ' Flag key read from the Tag member SIDFlag3Hardware.
                SIDFlag3Hardware = NodoSel.Tag.SIDFlag3Hardware

                If SwCercaStringaAggiuntiva Then

                    Dim ScegliFiltriDialog As New FormCercaElementi
                    SwCercaAggiuntiva = True
                    SwSelezionata = ScegliFiltriDialog.ShowDialogConDati(ElementoDaCercareAggiuntivo, SwCercaAggiuntiva)
                Else


                    Select Case MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco,
                                   MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                                   My.Resources.Attenzione)

                        Case MsgBoxResult.No

                            SwCercaAggiuntiva = False

                        Case MsgBoxResult.Yes

                            SwCercaAggiuntiva = True

                    End Select

                End If

                If SwSelezionata Then

                    If SwCercaAggiuntiva = False Then

                        OpCancellati = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                    Else

                        OpCancellati = ""

                    End If

                    VisualizzaDisinstallati = False

                    k = 0

                    ' TipiFlag3Hardware is the root table of this branch.
                    SelectCancellati = " from TipiFlag3Hardware"

                    FromQuery = " inner join Hardware"
                    FromQuery &= "   on (TipiFlag3Hardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    ' Two-column join: organisation and flag id.
                    FromQuery &= "   and TipiFlag3Hardware.SIDFlag3Hardware = Hardware.SIDFlag3Hardware)"

                    FromQuery &= " inner join HardwareComponentiSoftware"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                    FromQuery &= "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"

                    WhereQuery = " where TipiFlag3Hardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    ' The where clause mirrors the join columns.
                    WhereQuery &= "   and TipiFlag3Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'"

                    If Trim(ElementoDaCercareAggiuntivo) <> "" Then
                        WhereQuery &= "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" & Replace(UCase(Trim(ElementoDaCercareAggiuntivo)), "'", "''") & "%'"
                    End If

                    ' The discharge clause, when present, comes last.
                    WhereQuery &= OpCancellati

                    SelectCancellatiSistema = " from Hardware"

                    FromQuerySistema = " inner join Organizzazioni"
                    FromQuerySistema &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereQuerySistema = " and Hardware.SIDOrganizzazione = '" & CodiceOrganizzazione.ToString & "'"
                    ' The second query tests the flag on Hardware directly.
                    WhereQuerySistema &= " and Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'"

                    ' A resource text for the third flag, followed by the node caption.
                    TitoloQuerySistema = My.Resources.Elenco_applicazioni_installate_per_Flag3 & " " & NodoSel.Text

                    SwInserisciClausolaNoScarico = False

                    ' Flat argument list with k equal to 0 and GUID_NULLO.
                    RaiseEvent RichiestaQueryElencoSoftwareApplicazioni350(
                        k,
                        NomeServer, NomeDatabase, ConnectionTimeOut_internal,
                        CodiceOrganizzazione, GUID_NULLO,
                        VisualizzaDisinstallati,
                        SelectCancellati, FromQuery, WhereQuery, TitoloQuerySistema,
                        SwCercaAggiuntiva,
                        SwInserisciClausolaNoScarico,
                        SelectCancellatiSistema, FromQuerySistema, WhereQuerySistema)

                End If

        End Select

    End Sub


End Class
