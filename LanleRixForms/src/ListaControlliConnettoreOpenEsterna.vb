' Builds and hosts a scrolling list of Open connectors, one entry per connector GUID. CaricaDati
' merges the connectors found online with those installed locally into one sorted list keyed by
' UniqueKey. It then walks that list, gathers consecutive entries that share a ConnectorGUID, and
' hands each group with its installed and highest versions to the inner list control. The inner
' control raises events to show or hide the vertical scrollbar and to ask for a reload. Scrolling
' works by moving the inner control's Top to minus the scrollbar value.
Option Strict Off
Option Explicit On

Imports System.ServiceProcess
Imports Microsoft.Win32
Imports LanleRix.StoredProcedures

Public Class ListaControlliConnettoreOpenEsterna

    'COSTANTI PRIVATE
    Private Const DISTANZA_DAL_BORDO_SUPERIORE As Integer = 5
    Private Const DISTANZA_DAL_BORDO_SINISTRO As Integer = 0
    Private Const TIPO_SALTO_SCROLLBAR As TipoSaltoScrollBar = TipoSaltoScrollBar.SMALL_CHANGE
    Private Const REGISTRY_KEY_LM_LogiXtica_Connettori_DormeNix As String = "LogiXtica\Connettori\DormeNix"

    'VARIABILI PRIVATE
    Private ScrollBarMaximumImpostabileDaGUI_internal As Integer = Nothing

    ''' <summary>
    ''' Downloadable and installed connectors are gathered into separate lists, merged into the
    ''' definitive list, and then split into per-GUID groups through the reused sublist.
    ''' </summary>
    Private ListaConnettoriOpenScaricabili_internal As SortedList(Of String, OpenConnector)
    Private ListaConnettoriOpenInstallati_internal As SortedList(Of String, OpenConnector)
    Private ListaConnettoriOpenDefinitiva_internal As SortedList(Of String, OpenConnector)
    Private SottolistaConnettoriDefinitiva_internal As SortedList(Of String, OpenConnector)


    '--------INIZIO FUNCTIONS-------

    Private Sub InizializzaControllo()
        ' New instances on every call, so a repeated CaricaDati starts from empty lists instead of
        ' adding to the previous load's entries.
        ListaConnettoriOpenScaricabili_internal = New SortedList(Of String, OpenConnector)
        ListaConnettoriOpenInstallati_internal = New SortedList(Of String, OpenConnector)
        ListaConnettoriOpenDefinitiva_internal = New SortedList(Of String, OpenConnector)
        SottolistaConnettoriDefinitiva_internal = New SortedList(Of String, OpenConnector)
    End Sub

    ''' <summary>
    ''' Returns the number of distinct UniqueKeys in the merged list, not the number of connector
    ''' groups added.
    ''' </summary>
    Public Function CaricaDati() As Integer

        ' GUID_NULLO acts as the "no group open yet" marker for the grouping loop in step 6.
        Dim ConnectionGUIDcorrente As Guid = GUID_NULLO

        '1 ) INIZIALIZZO IL CONTROLLO
        InizializzaControllo()

        '2) CERCO LE VERSIONI NUOVE DISPONIBILI IN RETE
        If Not CercaVersioniNuoveConnettoriOpenInRete(ListaConnettoriOpenScaricabili_internal) Then
            ' A failed online search is not fatal: the message is shown and loading goes on with
            ' whatever the local search finds.
            MsgBox(My.Resources.Errore_durante_lo_scaricamento_della_lista_dei_connettori_Open_pubblici + ". " + My.Resources.Saranno_disponibili_soltanto_i_connettori_Open_installati_localmente, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        '3) CERCO LE VERSIONI INSTALLATE IN LOCALE
        CercaVersioniInstallateConnettoriOpen(ListaConnettoriOpenInstallati_internal)

        '4) ASSEGNO ALLA LISTA DEFINITIVA TUTTE LE VERSIONI SCARICABILI
        For Each inst_versione As KeyValuePair(Of String, OpenConnector) In ListaConnettoriOpenScaricabili_internal

            Dim OpenConnectorCorrente As OpenConnector = inst_versione.Value

            OpenConnectorCorrente.IsDownloadable = True

            ' A connector found both online and locally is kept once, as the downloadable object,
            ' with IsInstalled set to True.
            If ListaConnettoriOpenInstallati_internal.ContainsKey(OpenConnectorCorrente.UniqueKey) Then
                OpenConnectorCorrente.InstallAction = OpenConnectorInstallAction.INSTALLA_CONNETTORE
                OpenConnectorCorrente.IsInstalled = True
            Else
                OpenConnectorCorrente.InstallAction = OpenConnectorInstallAction.INSTALLA_CONNETTORE
                OpenConnectorCorrente.IsInstalled = False
            End If

            ' SortedList.Add throws on a duplicate key, so each UniqueKey may appear only once in
            ' the downloadable list.
            ListaConnettoriOpenDefinitiva_internal.Add(OpenConnectorCorrente.UniqueKey, OpenConnectorCorrente)

        Next

        '5) AGGIUNGO LE VERSIONI INSTALLATE NON ANCORA PRESENTI NELLA LISTA DEFINITIVA
        For Each inst_versione As KeyValuePair(Of String, OpenConnector) In ListaConnettoriOpenInstallati_internal

            Dim OpenConnectorCorrente As OpenConnector = inst_versione.Value

            OpenConnectorCorrente.IsInstalled = True
            OpenConnectorCorrente.InstallAction = OpenConnectorInstallAction.INSTALLA_CONNETTORE

            ' Installed connectors already merged in step 4 are skipped, so the downloadable
            ' object stays the stored one.
            If Not ListaConnettoriOpenDefinitiva_internal.ContainsKey(OpenConnectorCorrente.UniqueKey) Then
                ListaConnettoriOpenDefinitiva_internal.Add(OpenConnectorCorrente.UniqueKey, OpenConnectorCorrente)
            End If

        Next

        '6) BEGIN AGGIUNGO LE VERSIONI ALLA TABELLA DEI CONTROLLI

        ConnectionGUIDcorrente = GUID_NULLO

        ' Versions start at 0.0.0 so the first real version of a group always compares greater and
        ' becomes the maximum.
        Dim VersioneMassima As New Version(0, 0, 0)
        Dim VersioneInstallata As New Version(0, 0, 0)

        For Each inst_versione As KeyValuePair(Of String, OpenConnector) In ListaConnettoriOpenDefinitiva_internal

            Dim connettoreCorrente As OpenConnector = inst_versione.Value

            ' Groups are runs of consecutive entries in key order, so two entries with the same
            ' GUID separated by another GUID end up in separate groups.
            If ConnectionGUIDcorrente <> connettoreCorrente.ConnectorGUID Then

                ' Example: keys giving A 1.0 (installed), A 1.2, B 2.0. A 1.0 takes the Else
                ' branch and opens group A. A 1.2 raises the maximum to 1.2. B 2.0 reaches this
                ' branch and flushes A with installed 1.0 and maximum 1.2, then opens B.
                If ConnectionGUIDcorrente <> GUID_NULLO Then

                    '6.1.1) VADO A AGGIUNGERE IL CONTROLLO AVENDO UNA SOTTOLISTA
                    ControlloListaControlliConnettoreOpenInterna.AggiungiOggettoControllo(ConnectionGUIDcorrente, SottolistaConnettoriDefinitiva_internal, VersioneInstallata, VersioneMassima, DISTANZA_DAL_BORDO_SUPERIORE, DISTANZA_DAL_BORDO_SINISTRO)

                    ConnectionGUIDcorrente = connettoreCorrente.ConnectorGUID

                    ' The same sublist instance is reused: it is cleared right after the previous
                    ' group is passed to the inner control.
                    SottolistaConnettoriDefinitiva_internal.Clear()

                    VersioneMassima = New Version(0, 0, 0)
                    VersioneInstallata = New Version(0, 0, 0)

                    If connettoreCorrente.IsInstalled Then
                        VersioneInstallata = connettoreCorrente.ConnectorVersion
                    End If

                    If connettoreCorrente.ConnectorVersion > VersioneMassima Then
                        VersioneMassima = connettoreCorrente.ConnectorVersion
                    End If

                    SottolistaConnettoriDefinitiva_internal.Add(connettoreCorrente.UniqueKey, connettoreCorrente)

                Else

                    ConnectionGUIDcorrente = connettoreCorrente.ConnectorGUID

                    SottolistaConnettoriDefinitiva_internal.Clear()
                    VersioneMassima = New Version(0, 0, 0)
                    VersioneInstallata = New Version(0, 0, 0)

                    If connettoreCorrente.IsInstalled Then
                        VersioneInstallata = connettoreCorrente.ConnectorVersion
                    End If

                    If connettoreCorrente.ConnectorVersion > VersioneMassima Then
                        VersioneMassima = connettoreCorrente.ConnectorVersion
                    End If

                    SottolistaConnettoriDefinitiva_internal.Add(connettoreCorrente.UniqueKey, connettoreCorrente)

                End If

            Else

                ' If a group has more than one installed entry, the last one in key order sets the
                ' installed version.
                If connettoreCorrente.IsInstalled Then
                    VersioneInstallata = connettoreCorrente.ConnectorVersion
                End If

                If connettoreCorrente.ConnectorVersion > VersioneMassima Then
                    VersioneMassima = connettoreCorrente.ConnectorVersion
                End If

                SottolistaConnettoriDefinitiva_internal.Add(connettoreCorrente.UniqueKey, connettoreCorrente)

            End If

        Next

        'N.B.: ALLA FINE DEL FOR CI VA SEMPRE UN ULTIMO AGGIUNGIOGGETTO CONTROLLO!!!!!!!
        If ListaConnettoriOpenDefinitiva_internal.Count > 0 Then
            ' The last group is never flushed inside the loop. The Count check keeps an empty list
            ' from passing GUID_NULLO and an empty sublist.
            ControlloListaControlliConnettoreOpenInterna.AggiungiOggettoControllo(ConnectionGUIDcorrente, SottolistaConnettoriDefinitiva_internal, VersioneInstallata, VersioneMassima, DISTANZA_DAL_BORDO_SUPERIORE, DISTANZA_DAL_BORDO_SINISTRO)
        End If

        Return ListaConnettoriOpenDefinitiva_internal.Count

    End Function


    Public Sub EliminaTuttiIControlli()
        ControlloListaControlliConnettoreOpenInterna.EliminaTuttiIControlli()
    End Sub

    ''' <summary>
    ''' Resets the scroll position and the inner control's Top to 0, so the content is not left
    ''' shifted upward once the scrollbar disappears.
    ''' </summary>
    Public Sub NascondiScrollBarVerticale()
        ScrollBarVerticale.Value = 0
        ' Setting the wheel limit to 0 makes the mouse wheel unable to move the list while the
        ' scrollbar is hidden.
        ScrollBarMaximumImpostabileDaGUI_internal = 0
        ScrollBarVerticale.Hide()
        ControlloListaControlliConnettoreOpenInterna.Top = 0
    End Sub

    Public ReadOnly Property AltezzaControlloNellaLista As Integer

        Get
            Return ControlloListaControlliConnettoreOpenInterna.AltezzaControlloNellaLista
        End Get

    End Property

    Public ReadOnly Property LarghezzaControlloNellaLista As Integer

        Get
            Return ControlloListaControlliConnettoreOpenInterna.LarghezzaControlloNellaLista
        End Get

    End Property


    '--------FINE FUNCTIONS---------

    '-------------------------------
    '---------INIZIO EVENTI---------

    Private Sub ListaControlliEsterna_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub ListaControlliEsterna_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ControlloListaControlliConnettoreOpenInterna.RicalcolaEImpostaNuovaAltezzaListaControlliInterna()
    End Sub

    Private Sub ListaControlliEsterna_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel

        Dim valore_minimo_della_scroll As Integer = 0

        ' One wheel notch moves by the scrollbar's SmallChange, whatever the size of Delta.
        Dim _pos As Integer = ScrollBarVerticale.SmallChange

        ' A negative Delta scrolls toward the end of the list. Example: Value 645, SmallChange 10,
        ' limit 650 gives 650, not 655.
        If e.Delta < 0 Then

            If ScrollBarVerticale.Value + _pos <= ScrollBarMaximumImpostabileDaGUI_internal Then
                ScrollBarVerticale.Value = ScrollBarVerticale.Value + _pos
            Else
                ScrollBarVerticale.Value = ScrollBarMaximumImpostabileDaGUI_internal
            End If

        Else

            ' Zero Delta also ends up in this branch. The value is clamped at 0 so Top never
            ' becomes positive.
            If ScrollBarVerticale.Value - _pos >= valore_minimo_della_scroll Then
                ScrollBarVerticale.Value = ScrollBarVerticale.Value - _pos
            Else
                ScrollBarVerticale.Value = valore_minimo_della_scroll
            End If

        End If

        ' The inner control is moved up by the scroll amount: a Value of 650 puts its Top at -650.
        ControlloListaControlliConnettoreOpenInterna.Top = CInt(0 - ScrollBarVerticale.Value)

    End Sub

    ''' <summary>
    ''' A dragged scrollbar cannot go past Maximum - LargeChange + 1, which is the same limit the
    ''' wheel handler uses.
    ''' </summary>
    Private Sub ScrollBarVerticale_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ScrollBarVerticale.Scroll
        ControlloListaControlliConnettoreOpenInterna.Top = CInt(0 - ScrollBarVerticale.Value)
    End Sub

    Private Sub ControlloListaControlliConnettoreOpenInterna_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloListaControlliConnettoreOpenInterna.Load
    End Sub

    Private Sub ControlloListaControlliConnettoreOpenInterna_MostraVerticalScrollBar(ByVal AltezzaLista As Integer, ByVal AltezzaControllo As Integer) Handles ControlloListaControlliConnettoreOpenInterna.MostraVerticalScrollBar

        ' Maximum is set so that the highest Value the scrollbar itself can reach, Maximum -
        ' LargeChange + 1, is the list height minus the visible height: 800 - 150 = 650.
        ScrollBarVerticale.Maximum = AltezzaLista - Me.Height + ScrollBarVerticale.LargeChange - 1
        ' Example: LargeChange 100, list 800, visible height 150. Maximum becomes 800 - 150 + 100
        ' - 1 = 749, and this limit becomes 749 - 100 + 1 = 650.
        ScrollBarMaximumImpostabileDaGUI_internal = ScrollBarVerticale.Maximum - ScrollBarVerticale.LargeChange + 1

        ScrollBarVerticale.Show()

    End Sub

    Private Sub ControlloListaControlliConnettoreOpenInterna_NascondiVerticalScrollBar() Handles ControlloListaControlliConnettoreOpenInterna.NascondiVerticalScrollBar

        NascondiScrollBarVerticale()

    End Sub

    ''' <summary>
    ''' Existing controls are removed before reloading. CaricaDati then rebuilds its lists from
    ''' scratch and adds the groups again.
    ''' </summary>
    Private Sub ControlloListaControlliConnettoreOpenInterna_ListaConnettoriModificata() Handles ControlloListaControlliConnettoreOpenInterna.ListaConnettoriModificata

        EliminaTuttiIControlli()

        CaricaDati()

    End Sub

    ''' <summary>
    ''' Any exception thrown while recalculating the inner height is caught and ignored here, so it
    ''' does not propagate out of the Resize event.
    ''' </summary>
    Private Sub ControlloListaOggettiInterna_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloListaControlliConnettoreOpenInterna.Resize

        Try
            ControlloListaControlliConnettoreOpenInterna.RicalcolaEImpostaNuovaAltezzaListaControlliInterna()
        Catch ex As Exception

        End Try

    End Sub

    '---------FINE EVENTI---------
    '-----------------------------

End Class
