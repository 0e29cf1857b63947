' Shows three cascading combo boxes for picking a cost centre at levels 1, 2 and 3 of an
' organisation, and exposes the current pick at each level through read-only properties.
' CaricaDati stores the connection details and the initial selection, then RenderizzaControllo
' fills the three lists in order, each from its own SQL query. Each list is filtered by the pick
' made one level above. Each loader also writes the selected item's Guid back into the private
' field for its level, so the next loader reads the parent just chosen. The inherited flag
' SwControlloInCaricamento_inherited stops SelectedIndexChanged handlers from cascading while
' lists are filled in code.
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Drawing.Image
Imports System.ServiceProcess
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary
Imports LanleRix.ImageControls
Imports LanleRix.ModuloStampa

Public Class ControlloOggettoGenericoEreditatoCentriDiCosto350

    ''' <summary>
    ''' The current selection for each level. CaricaDati seeds them, each CaricaComboBox method
    ''' overwrites its own from the selected item's Tag, and the handlers overwrite them on user
    ''' changes. GUID_NULLO is stored when no item can be read.
    ''' </summary>
    Private SIDCentroCostoSelezionato_internal As Guid
    Private SIDCentroSubCostoSelezionato_internal As Guid
    Private SIDCentroSubSubCostoSelezionato_internal As Guid

    ''' <summary>
    ''' Entry point for callers: sets the connection and seed selections, and marks the control as
    ''' holding data but not yet drawn. The combos are filled now only if rendering was already
    ''' requested; otherwise a later RenderizzaControllo call fills them.
    ''' </summary>
    Public Sub CaricaDati( _
                            ByVal NomeServer As String, _
                            ByVal NomeDatabase As String, _
                            ByVal ConnectionTimeOut As Short, _
                            ByVal SIDOrganizzazione As Guid, _
                            ByVal SIDCentroCosto As Guid, _
                            ByVal SIDCentroSubCosto As Guid, _
                            ByVal SIDCentroSubSubCosto As Guid)

        ' Must run before the flags and SIDs are set, because the loaders build their connection
        ' string from the server and database names it stores.
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        Me.SwControlloInCaricamento_inherited = True
        Me.SwDatiCaricati_inherited = True
        ' Clearing the rendered flag lets the guard in RenderizzaControllo reload the lists for
        ' the new seed values, even if the control was drawn before.
        Me.SwControlloRenderizzato_inherited = False
        Me.SIDOrganizzazione_inherited = SIDOrganizzazione
        Me.SIDCentroCostoSelezionato_internal = SIDCentroCosto
        Me.SIDCentroSubCostoSelezionato_internal = SIDCentroSubCosto
        Me.SIDCentroSubSubCostoSelezionato_internal = SIDCentroSubSubCosto

        ' The loading flag is cleared before rendering. RenderizzaControllo sets it again for the
        ' duration of the fill.
        Me.SwControlloInCaricamento_inherited = False
        If Me.SwControlloDaRenderizzare_inherited Then
            RenderizzaControllo()
        End If

    End Sub
    ''' <summary>
    ''' Sets label text and transparency, and gives the layout panel and the three combos
    ''' consecutive tab indexes 0 to 3, so Tab moves from level 1 down to level 3.
    ''' </summary>
    Private Sub ControlloEreditatoGenericoCentriDiCosto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.GlobalizzaControlli()

        LabelDescrizioneCentroCosto.BackColor = Color.Transparent
        LabelDescrizioneCentroSubCosto.BackColor = Color.Transparent
        LabelDescrizioneCentroSubSubCosto.BackColor = Color.Transparent

        Dim ii As Integer = 0
        Me.TableLayoutPanelCentriCosto.TabIndex = ii : ii += 1

        Me.ImageComboBoxCentriCosto.TabIndex = ii : ii += 1
        Me.ImageComboBoxCentriSubCosto.TabIndex = ii : ii += 1
        Me.ImageComboBoxCentriSubSubCosto.TabIndex = ii
    End Sub
    ''' <summary>
    ''' Fills the three level captions from resources. The level-1 and level-2/3 loaders reuse these
    ''' same resource strings for their default entries.
    ''' </summary>
    Private Sub GlobalizzaControlli()

        Me.LabelDescrizioneCentroCosto.Text = My.Resources.Centro_di_costo_di_1_livello
        Me.LabelDescrizioneCentroSubCosto.Text = My.Resources.Centro_di_costo_di_2_livello
        Me.LabelDescrizioneCentroSubSubCosto.Text = My.Resources.Centro_di_costo_di_3_livello

    End Sub
    ''' <summary>
    ''' Fills the combos at most once per CaricaDati call. If no data was loaded yet, it only shows
    ''' the "not initialised" label.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()
        MyBase.RenderizzaControllo()
        ' Keeps the SelectedIndexChanged handlers inert while the loaders add items and set
        ' SelectedIndex. Without it, each fill would trigger the cascade and the ValoriModificati
        ' event.
        Me.SwControlloInCaricamento_inherited = True

        If Me.SwDatiCaricati_inherited = False Then
            Me.LabelControlloNonInizializzato.Visible = True
        Else
            Me.LabelControlloNonInizializzato.Visible = False

            ' Once set, the flag makes later calls skip the reload until CaricaDati clears it
            ' again.
            If Me.SwControlloRenderizzato_inherited = False Then
                Me.SwControlloRenderizzato_inherited = True
                If Me.SwDebug Then
                    MsgBox("Render! " & Me.Name)
                End If

                ' The order matters. Each call rewrites its level's field from the item it
                ' selected, and the next line reads that field as the parent filter. For example,
                ' if the seeded level-1 SID is not in the list, the default item is selected.
                ' Level 2 is then queried under that item's Guid, not under the stale seed.
                CaricaComboBoxCentriCosto(SIDCentroCostoSelezionato_internal)
                CaricaComboBoxCentriSubCosto(SIDCentroCostoSelezionato_internal, SIDCentroSubCostoSelezionato_internal)
                CaricaComboBoxCentriSubSubCosto(SIDCentroCostoSelezionato_internal, SIDCentroSubCostoSelezionato_internal, SIDCentroSubSubCostoSelezionato_internal)

            End If
        End If
        Me.SwControlloInCaricamento_inherited = False
    End Sub

    ''' <summary>
    ''' Rebuilds the level-1 list: a fixed default entry tagged GUID_SISTEMA first, then the
    ''' organisation's other cost centres in description order. It selects the entry whose Guid
    ''' matches the argument and stores the resulting Guid in SIDCentroCostoSelezionato_internal.
    ''' </summary>
    Public Sub CaricaComboBoxCentriCosto(ByVal SIDCentroCostoSelezionato As Guid)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim StringaSQL As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDCentroCosto As Guid = Nothing
        Dim DescrizioneCentroCosto As String = ""
        Dim Elemento As ImageControlItem
        Dim IndiceSelezionato As Integer = 0
        Dim Indice As Integer = 0

        ' If opening fails, the list is not cleared. Its old items stay, an error box is shown,
        ' and all three combos are disabled below.
        Connessione = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If Not SwErrore Then
            Me.ImageComboBoxCentriCosto.Clear()
            Me.ImageComboBoxCentriCosto.Enabled = True

            ' The default entry is added by hand at index 0. That is why the query excludes the
            ' system Guid, so the entry is not listed twice.
            Elemento = New ImageControlItem
            Elemento.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_CENTROCOSTO))
            Elemento.Text = My.Resources.Centro_di_costo_di_1_livello & " (" & My.Resources.Predefinito & ")"
            Elemento.Tag = GUID_SISTEMA
            Me.ImageComboBoxCentriCosto.AddItem(Elemento)
            If SIDCentroCosto = SIDCentroCostoSelezionato Then
                IndiceSelezionato = Indice
            End If
            Indice += 1

            ' Rows are ordered by description, so the indexes follow that order. For example, with
            ' rows "Acquisti" and "Vendite", index 0 is the default, 1 is Acquisti and 2 is
            ' Vendite.
            StringaSQL = "Select SIDCentroCosto, DescrizioneCentroCosto"
            StringaSQL &= " from CentriCosto"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDCentroCosto <> @SIDCentroCostoSistema"
            StringaSQL &= " order by DescrizioneCentroCosto"

            ' Reset before running the query, so the check after ExecuteReader reflects only a
            ' query failure.
            SwErrore = False
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            Comando.Parameters.AddWithValue("@SIDCentroCostoSistema", GUID_SISTEMA)
            Try
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If Not SwErrore Then
                With Reader
                    If .HasRows Then
                        While .Read()
                            SIDCentroCosto = .GetGuid(0)
                            ' Descriptions are trimmed so padded column values do not widen the
                            ' combo text.
                            DescrizioneCentroCosto = Trim(.GetString(1))

                            Elemento = New ImageControlItem
                            Elemento.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_CENTROCOSTO))
                            Elemento.Text = DescrizioneCentroCosto
                            Elemento.Tag = SIDCentroCosto
                            Me.ImageComboBoxCentriCosto.AddItem(Elemento)
                            ' IndiceSelezionato starts at 0 and is only replaced on a match. When
                            ' no row matches the requested Guid, the default entry at index 0
                            ' stays selected.
                            If SIDCentroCosto = SIDCentroCostoSelezionato Then
                                IndiceSelezionato = Indice
                            End If
                            Indice += 1
                        End While
                    End If
                    .Close()
                End With
            Else
                ' A failed query leaves a single untagged "access denied" entry with a forbidden
                ' icon in place of the list. The error branch below then disables the combos.
                Elemento = New ImageControlItem
                Elemento.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_CENTROCOSTO_VIETATO))
                Elemento.Text = My.Resources.ACCESSO_NEGATO
                Me.ImageComboBoxCentriCosto.AddItem(Elemento)
                Me.ImageComboBoxCentriCosto.SelectedIndex = 0
            End If
            ' The connection opened at the start is closed here, on the success path of opening
            ' it.
            Connessione.Close()
        End If

        ' A failure at level 1 disables all three combos, since the two lower lists depend on a
        ' level-1 pick.
        If SwErrore Then
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Me.ImageComboBoxCentriCosto.Enabled = False
            Me.ImageComboBoxCentriSubCosto.Enabled = False
            Me.ImageComboBoxCentriSubSubCosto.Enabled = False
        ElseIf IndiceSelezionato > -1 Then
            Me.ImageComboBoxCentriCosto.SelectedIndex = IndiceSelezionato
        Else
            Me.ImageComboBoxCentriCosto.SelectedIndex = 0
        End If

        ' An empty list means nothing can be selected, so the field is set to GUID_NULLO and the
        ' Tag read below is skipped.
        If Me.ImageComboBoxCentriCosto.Items.Count <= 0 Then
            Me.ImageComboBoxCentriCosto.Enabled = False
            Me.SIDCentroCostoSelezionato_internal = GUID_NULLO
            Exit Sub
        End If

        ' The Guid is read back from the selected item rather than taken from the argument. If
        ' SelectedItem or its Tag cannot be read as a Guid, the field falls back to GUID_NULLO.
        Try
            Me.SIDCentroCostoSelezionato_internal = CType( _
                        Me.ImageComboBoxCentriCosto.SelectedItem.Tag, System.Guid)

        Catch ex As Exception
            Me.SIDCentroCostoSelezionato_internal = GUID_NULLO
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the level-2 list for one level-1 Guid, selects the entry matching the second
    ''' argument, and stores the selected Guid. Unlike level 1, no default entry is added by hand.
    ''' The system row, if the table returns one, is kept and relabelled.
    ''' </summary>
    Public Sub CaricaComboBoxCentriSubCosto(ByVal SIDCentroCosto As Guid, ByVal SIDCentroSubCostoSelezionato As Guid)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim StringaSQL As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDCentroSubCosto As Guid
        Dim DescrizioneCentroSubCosto As String = ""
        Dim Elemento As ImageControlItem
        Dim IndiceSelezionato As Integer = 0
        Dim Indice As Integer = 0

        Connessione = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If Not SwErrore Then
            ' A failure at level 2 disables only this combo; level 1 stays usable.
            Me.ImageComboBoxCentriSubCosto.Clear()
            Me.ImageComboBoxCentriSubCosto.Enabled = True

            ' Both the organisation and the parent level-1 Guid filter the rows. A parent of
            ' GUID_NULLO returns whatever rows carry that value.
            StringaSQL = "Select SIDCentroSubCosto, DescrizioneCentroSubCosto"
            StringaSQL &= " from CentriSubCosto"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDCentroCosto = @SIDCentroCosto"
            StringaSQL &= " order by DescrizioneCentroSubCosto"

            SwErrore = False
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            Comando.Parameters.AddWithValue("@SIDCentroCosto", SIDCentroCosto)
            Try
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If Not SwErrore Then
                With Reader
                    If .HasRows Then
                        While .Read()
                            SIDCentroSubCosto = .GetGuid(0)
                            ' The system row gets the localised "level 2 (default)" caption
                            ' instead of its stored description.
                            If SIDCentroSubCosto = GUID_SISTEMA Then
                                DescrizioneCentroSubCosto = My.Resources.Centro_di_costo_di_2_livello & " (" & My.Resources.Predefinito & ")"
                            Else
                                DescrizioneCentroSubCosto = .GetString(1).Trim()
                            End If

                            Elemento = New ImageControlItem
                            Elemento.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_CENTROSUBCOSTO))
                            Elemento.Text = DescrizioneCentroSubCosto
                            Elemento.Tag = SIDCentroSubCosto
                            Me.ImageComboBoxCentriSubCosto.AddItem(Elemento)
                            ' Same selection rule as level 1. With no match, index 0 is selected,
                            ' which is the first row by description; it may be the system row or
                            ' an empty list.
                            If SIDCentroSubCosto = SIDCentroSubCostoSelezionato Then
                                IndiceSelezionato = Indice
                            End If
                            Indice += 1
                        End While
                    End If
                    .Close()
                End With
            Else
                ' Same "access denied" substitute as level 1, using the level-2 forbidden icon.
                Elemento = New ImageControlItem
                Elemento.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_CENTROSUBCOSTO_VIETATO))
                Elemento.Text = My.Resources.ACCESSO_NEGATO
                Me.ImageComboBoxCentriSubCosto.AddItem(Elemento)
                Me.ImageComboBoxCentriSubCosto.SelectedIndex = 0
            End If
            Connessione.Close()
        End If

        ' The error box appears for both a failed open and a failed query. After a failed open,
        ' the untouched old items remain in the now-disabled combo.
        If SwErrore Then
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Me.ImageComboBoxCentriSubCosto.Enabled = False
        ElseIf IndiceSelezionato > -1 Then
            Me.ImageComboBoxCentriSubCosto.SelectedIndex = IndiceSelezionato
        Else
            Me.ImageComboBoxCentriSubCosto.SelectedIndex = 0
        End If

        ' With no sub-centres for the chosen parent, the combo is disabled and the field is set to
        ' GUID_NULLO. Level 3 is then queried under GUID_NULLO.
        If Me.ImageComboBoxCentriSubCosto.Items.Count <= 0 Then
            Me.ImageComboBoxCentriSubCosto.Enabled = False
            Me.SIDCentroSubCostoSelezionato_internal = GUID_NULLO
            Exit Sub
        End If

        ' Stores the Guid actually selected. CaricaComboBoxCentriSubSubCosto and the level-1
        ' handler read it right after this method returns.
        Try
            Me.SIDCentroSubCostoSelezionato_internal = CType( _
                        Me.ImageComboBoxCentriSubCosto.SelectedItem.Tag, System.Guid)

        Catch ex As Exception
            Me.SIDCentroSubCostoSelezionato_internal = GUID_NULLO
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the level-3 list filtered by both parents, selects the entry matching the third
    ''' argument, and stores the selected Guid. It follows the same steps and error handling as
    ''' level 2.
    ''' </summary>
    Public Sub CaricaComboBoxCentriSubSubCosto(ByVal SIDCentroCosto As Guid, ByVal SIDCentroSubCosto As Guid, ByVal SIDCentroSubSubCostoSelezionato As Guid)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim StringaSQL As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDCentroSubSubCosto As Guid
        Dim DescrizioneCentroSubSubCosto As String = ""
        Dim Elemento As ImageControlItem
        Dim IndiceSelezionato As Integer = 0
        Dim Indice As Integer = 0

        Connessione = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If Not SwErrore Then
            Me.ImageComboBoxCentriSubSubCosto.Clear()
            Me.ImageComboBoxCentriSubSubCosto.Enabled = True

            ' All three keys must match, so a level-3 row shows only under the exact level-1 and
            ' level-2 pair.
            StringaSQL = "Select SIDCentroSubSubCosto, DescrizioneCentroSubSubCosto"
            StringaSQL &= " from CentriSubSubCosto"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDCentroCosto = @SIDCentroCosto"
            StringaSQL &= "   and SIDCentroSubCosto = @SIDCentroSubCosto"
            StringaSQL &= " order by DescrizioneCentroSubSubCosto"

            SwErrore = False
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            Comando.Parameters.AddWithValue("@SIDCentroCosto", SIDCentroCosto)
            Comando.Parameters.AddWithValue("@SIDCentroSubCosto", SIDCentroSubCosto)
            Try
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If Not SwErrore Then
                With Reader
                    If .HasRows Then
                        While .Read()
                            SIDCentroSubSubCosto = .GetGuid(0)
                            ' As at level 2, the system row is shown with the localised "level 3
                            ' (default)" caption.
                            If SIDCentroSubSubCosto = GUID_SISTEMA Then
                                DescrizioneCentroSubSubCosto = My.Resources.Centro_di_costo_di_3_livello & " (" & My.Resources.Predefinito & ")"
                            Else
                                DescrizioneCentroSubSubCosto = .GetString(1).Trim()
                            End If

                            Elemento = New ImageControlItem
                            Elemento.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_CENTROSUBSUBCOSTO))
                            Elemento.Text = DescrizioneCentroSubSubCosto
                            Elemento.Tag = SIDCentroSubSubCosto
                            Me.ImageComboBoxCentriSubSubCosto.AddItem(Elemento)
                            If SIDCentroSubSubCosto = SIDCentroSubSubCostoSelezionato Then
                                IndiceSelezionato = Indice
                            End If
                            Indice += 1
                        End While
                    End If
                    .Close()
                End With
            Else
                ' On a failed query, a single untagged "access denied" entry replaces the list.
                ' The selected Guid then falls back through the conversion below.
                Elemento = New ImageControlItem
                Elemento.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO))
                Elemento.Text = My.Resources.ACCESSO_NEGATO
                Me.ImageComboBoxCentriSubSubCosto.AddItem(Elemento)
                Me.ImageComboBoxCentriSubSubCosto.SelectedIndex = 0
            End If
            Connessione.Close()
        End If

        ' Only the level-3 combo is disabled on error; the upper levels keep their state.
        If SwErrore Then
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Me.ImageComboBoxCentriSubSubCosto.Enabled = False
        ElseIf IndiceSelezionato > -1 Then
            Me.ImageComboBoxCentriSubSubCosto.SelectedIndex = IndiceSelezionato
        Else
            Me.ImageComboBoxCentriSubSubCosto.SelectedIndex = 0
        End If

        ' An empty result clears the level-3 selection to GUID_NULLO and leaves the combo
        ' disabled.
        If Me.ImageComboBoxCentriSubSubCosto.Items.Count <= 0 Then
            Me.ImageComboBoxCentriSubSubCosto.Enabled = False
            Me.SIDCentroSubSubCostoSelezionato_internal = GUID_NULLO
            Exit Sub
        End If

        Try
            Me.SIDCentroSubSubCostoSelezionato_internal = CType( _
                        Me.ImageComboBoxCentriSubSubCosto.SelectedItem.Tag, System.Guid)

        Catch ex As Exception
            Me.SIDCentroSubSubCostoSelezionato_internal = GUID_NULLO
        End Try
    End Sub

    Private Sub ImageComboBoxCentriCosto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxCentriCosto.Load

    End Sub
    ''' <summary>
    ''' Handles a user change at level 1: stores the new Guid, reloads levels 2 and 3 from it, then
    ''' raises the base-class "values changed" event once.
    ''' </summary>
    Private Sub ImageComboBoxCentriCosto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxCentriCosto.SelectedIndexChanged
        ' Skips programmatic changes made while the loaders fill the lists, which set this flag.
        If Not Me.SwControlloInCaricamento_inherited Then

            Try
                Me.SIDCentroCostoSelezionato_internal = CType( _
                            Me.ImageComboBoxCentriCosto.SelectedItem.Tag, System.Guid)

            Catch ex As Exception
                Me.SIDCentroCostoSelezionato_internal = GUID_NULLO
            End Try

            ' Set so that the SelectedIndexChanged events fired by the two reloads do not re-enter
            ' the level-2 and level-3 handlers or raise the event extra times.
            Me.SwControlloInCaricamento_inherited = True
            ' GUID_NULLO as the wanted selection usually matches no row, so level 2 falls back to
            ' its first entry.
            Me.CaricaComboBoxCentriSubCosto(Me.SIDCentroCostoSelezionato, GUID_NULLO)
            ' This reads the level-2 Guid just stored by the previous line. Swapping the two calls
            ' would filter level 3 by the old level-2 pick.
            Me.CaricaComboBoxCentriSubSubCosto(Me.SIDCentroCostoSelezionato, Me.SIDCentroSubCostoSelezionato, GUID_NULLO)

            Me.SwControlloInCaricamento_inherited = False
            ' Raised only after both lower lists are rebuilt, so listeners see a consistent set of
            ' three Guids.
            Me.EseguiEventoClasseBase_ValoriModificati()

        End If
    End Sub

    Private Sub ImageComboBoxCentriSubCosto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxCentriSubCosto.Load

    End Sub
    ''' <summary>
    ''' Handles a user change at level 2: stores the new Guid, reloads only level 3 under the
    ''' current level-1 and new level-2 pair, then raises the change event.
    ''' </summary>
    Private Sub ImageComboBoxCentriSubCosto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxCentriSubCosto.SelectedIndexChanged
        If Not Me.SwControlloInCaricamento_inherited Then

            Try
                Me.SIDCentroSubCostoSelezionato_internal = CType( _
                            Me.ImageComboBoxCentriSubCosto.SelectedItem.Tag, System.Guid)

            Catch ex As Exception
                Me.SIDCentroSubCostoSelezionato_internal = GUID_NULLO
            End Try

            Me.SwControlloInCaricamento_inherited = True
            ' The loading flag around this call keeps the level-3 handler from firing during the
            ' reload.
            Me.CaricaComboBoxCentriSubSubCosto(Me.SIDCentroCostoSelezionato_internal, Me.SIDCentroSubCostoSelezionato_internal, GUID_NULLO)
            Me.SwControlloInCaricamento_inherited = False
            Me.EseguiEventoClasseBase_ValoriModificati()

        End If
    End Sub

    Private Sub ImageComboBoxCentriSubSubCosto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxCentriSubSubCosto.Load

    End Sub
    ''' <summary>
    ''' Handles a change at level 3. With no lower level to reload, it only stores the Guid and
    ''' raises the change event.
    ''' </summary>
    Private Sub ImageComboBoxCentriSubSubCosto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxCentriSubSubCosto.SelectedIndexChanged
        If Not Me.SwControlloInCaricamento_inherited Then

            Try
                Me.SIDCentroSubSubCostoSelezionato_internal = CType( _
                            Me.ImageComboBoxCentriSubSubCosto.SelectedItem.Tag, System.Guid)

            Catch ex As Exception
                Me.SIDCentroSubSubCostoSelezionato_internal = GUID_NULLO
            End Try
            Me.EseguiEventoClasseBase_ValoriModificati()

        End If
    End Sub

    ''' <summary>
    ''' Read-only views of the three current selections. Each returns GUID_NULLO when its level's
    ''' list was empty or the selected item had no readable Guid.
    ''' </summary>
    Public ReadOnly Property SIDCentroCostoSelezionato() As Guid
        Get
            Return Me.SIDCentroCostoSelezionato_internal
        End Get
    End Property
    Public ReadOnly Property SIDCentroSubCostoSelezionato() As Guid
        Get
            Return Me.SIDCentroSubCostoSelezionato_internal
        End Get
    End Property
    Public ReadOnly Property SIDCentroSubSubCostoSelezionato() As Guid
        Get
            Return Me.SIDCentroSubSubCostoSelezionato_internal
        End Get
    End Property
End Class
