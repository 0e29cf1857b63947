' Implements a user control with three image combos for picking a cost centre on three nested
' levels, each level's list filtered by the organisation and by the levels above it. The caller
' passes connection details, the organisation and the current selections to CaricaDati. It stores
' them and reloads only the levels from the first changed selection downward, while a loading flag
' keeps the selection handlers idle. Each loader opens its own connection, fills its combo from
' one query, tags every item with its GUID and selects the item matching the requested GUID. When
' the user changes a level, its handler stores the new GUID, reloads the levels below with their
' first entries selected and raises ValoriModificati. The caller then reads the result through the
' three read-only properties.
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures

Imports LanleRix.Forms.ModuloFunzioni


Public Class ControlloCentriCosto250
#Region " Windows Form Designer generated code "
#End Region

#Region " Proprieta' ricevute in ingresso "
    ''' <summary>
    ''' True only while CaricaDati is reloading combos. The three SelectedIndexChanged handlers do
    ''' nothing while it is set, so selections made by the loaders are not treated as user changes
    ''' and raise no ValoriModificati.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = False
    ''' <summary>
    ''' Copied from CaricaDati and applied at the end of it as the final Enabled state of all three
    ''' combos.
    ''' </summary>
    Private SwControlloScrivibile_internal As Boolean = False
    ''' <summary>
    ''' Server, database and timeout are kept so every loader can build its own connection string
    ''' through SP.StringaConnessione; they stay empty until CaricaDati runs.
    ''' </summary>
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Int16 = 0
    ''' <summary>
    ''' Used as a filter in all three queries, so only cost centres of this organisation are listed.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' Current selection per level, set by CaricaDati and by the handlers and returned by the
    ''' public properties. They start as GUID_NULLO, and CaricaDati compares incoming GUIDs against
    ''' them to decide what to reload.
    ''' </summary>
    Private SIDCentroCostoSelezionato_internal As Guid = GUID_NULLO
    Private SIDCentroSubCostoSelezionato_internal As Guid = GUID_NULLO
    Private SIDCentroSubSubCostoSelezionato_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' Supplies the item images, looked up by key in its dynamic image list.
    ''' </summary>
    Private Icone_internal As New LanleRix.IconeHardware.Icone
#End Region

#Region " Dichiarazione eventi notificati al form chiamante " 
    ''' <summary>
    ''' Raised by ModificaValori after a user change on any level, once the stored GUIDs are
    ''' updated, so handlers can read the new selection through the properties.
    ''' </summary>
    Public Event ValoriModificati()
#End Region

#Region " Load dello User Control "
    ''' <summary>
    ''' Runs when the control loads: it applies the label texts and sets the tab order; no data is
    ''' loaded until CaricaDati is called.
    ''' </summary>
    Private Sub ControlloCentroCosto250_Load _
    ( _
                     ByVal sender As System.Object, _
                     ByVal e As System.EventArgs _
    ) _
    Handles MyBase.Load
        Dim Indice As Int32 = 0

        ' Labels get their localized texts before the control is shown.
        GlobalizzaControlli()

        LabelDescrizioneCentroCosto.BackColor = Color.Transparent
        LabelDescrizioneCentroSubCosto.BackColor = Color.Transparent
        LabelDescrizioneCentroSubSubCosto.BackColor = Color.Transparent

        ' Setto Tab Index immagini

        Indice = 0
        ' Tab order follows the hierarchy: level 1 gets 0, level 2 gets 1, level 3 gets 2.
        ImageComboCentriCosto.TabIndex = Indice
        Indice = Indice + 1
        ImageComboCentriSubCosto.TabIndex = Indice
        Indice = Indice + 1
        ImageComboCentriSubSubCosto.TabIndex = Indice
    End Sub
#End Region

#Region " Metodi pubblici dello User Control "

    ''' <summary>
    ''' Public so a caller can reapply the resource texts to the three labels; the Load handler
    ''' calls it once.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        LabelDescrizioneCentroCosto.Text = My.Resources.Resources.Centro_di_costo_di_1_livello
        LabelDescrizioneCentroSubCosto.Text = My.Resources.Resources.Centro_di_costo_di_2_livello
        LabelDescrizioneCentroSubSubCosto.Text = My.Resources.Resources.Centro_di_costo_di_3_livello
    End Sub


#Region " Caricamento dati nello User Control "
    ''' <summary>
    ''' Must run before any loader, since the loaders read the connection fields and organisation
    ''' stored here. Example: stored GUIDs A, B, C and a call with A, B, D: levels 1 and 2 match, so
    ''' only level 3 is reloaded and D is selected. A call with X, B, C reloads all three because
    ''' level 1 changed. If all three match the stored values (on a first call, GUID_NULLO each),
    ''' nothing is reloaded.
    ''' </summary>
    Public Sub CaricaDati _
    ( _
     ByVal SwControlloScrivibile As Boolean, _
     ByVal NomeServer As String, _
     ByVal NomeDatabase As String, _
     ByVal ConnectionTimeOut As Int16, _
     ByVal SIDOrganizzazione As Guid, _
     ByVal SIDCentroCostoSelezionato As Guid, _
     ByVal SIDCentroSubCostoSelezionato As Guid, _
     ByVal SIDCentroSubSubCostoSelezionato As Guid _
    )
        SwControlloScrivibile_internal = SwControlloScrivibile
        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazione
        ' Set before the loaders so the SelectedIndexChanged handlers ignore the selections they
        ' make.
        SwControlloInCaricamento_internal = True

        ' A change at level 1 invalidates both lower levels, so all three GUIDs are stored first
        ' and the levels are reloaded in order, each lower query filtered by the parent GUIDs just
        ' stored.
        If SIDCentroCostoSelezionato_internal <> SIDCentroCostoSelezionato Then
            ' Carica dati per le 3 immagini
            SIDCentroCostoSelezionato_internal = SIDCentroCostoSelezionato
            SIDCentroSubCostoSelezionato_internal = SIDCentroSubCostoSelezionato
            SIDCentroSubSubCostoSelezionato_internal = SIDCentroSubSubCostoSelezionato
            CaricaCentriCosto(SIDCentroCostoSelezionato_internal)
            CaricaCentriSubCosto(SIDCentroCostoSelezionato_internal, SIDCentroSubCostoSelezionato_internal)
            CaricaCentriSubSubCosto(SIDCentroCostoSelezionato_internal, SIDCentroSubCostoSelezionato_internal, SIDCentroSubSubCostoSelezionato_internal)
        Else
            ' Carica dati per le 2 immagini (2 - 3)
            If SIDCentroSubCostoSelezionato_internal <> SIDCentroSubCostoSelezionato Then
                SIDCentroSubCostoSelezionato_internal = SIDCentroSubCostoSelezionato
                SIDCentroSubSubCostoSelezionato_internal = SIDCentroSubSubCostoSelezionato
                CaricaCentriSubCosto(SIDCentroCostoSelezionato_internal, SIDCentroSubCostoSelezionato_internal)
                CaricaCentriSubSubCosto(SIDCentroCostoSelezionato_internal, SIDCentroSubCostoSelezionato_internal, SIDCentroSubSubCostoSelezionato_internal)
            Else
                ' Carica dati per la terza immagine
                If SIDCentroSubSubCostoSelezionato_internal <> SIDCentroSubSubCostoSelezionato Then
                    SIDCentroSubSubCostoSelezionato_internal = SIDCentroSubSubCostoSelezionato
                    CaricaCentriSubSubCosto(SIDCentroCostoSelezionato_internal, SIDCentroSubCostoSelezionato_internal, SIDCentroSubSubCostoSelezionato_internal)
                End If
            End If
        End If

        ' Cleared only after all loads, so the handlers react again to user selections.
        SwControlloInCaricamento_internal = False

        ' Overrides the Enabled values the loaders set (True on success, False after a level 1
        ' error), so the writable flag decides the final state.
        ImageComboCentriCosto.Enabled = SwControlloScrivibile_internal
        ImageComboCentriSubCosto.Enabled = SwControlloScrivibile_internal
        ImageComboCentriSubSubCosto.Enabled = SwControlloScrivibile_internal
    End Sub
#End Region

#Region " Notifica di modifiche effettuate nello User Control "
    ''' <summary>
    ''' Public so the hosting code, as well as the three handlers, can raise ValoriModificati.
    ''' </summary>
    Public Sub ModificaValori()
        RaiseEvent ValoriModificati()
    End Sub
#End Region

#Region " Caricamento centri di costo nello User Control "
    ''' <summary>
    ''' Returns True when the list was read and False when the connection or the query failed; of
    ''' the three loaders, only this one reports a failure with a message box.
    ''' </summary>
    Public Function CaricaCentriCosto _
    ( _
      ByVal SIDCentroCostoSelezionato As Guid _
    ) As Boolean

        Dim Connessione As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim Dati As SqlClient.SqlDataReader = Nothing
        Dim Sql As String = ""

        Dim Errore As Boolean = False
        Dim MsgErrore As String = ""

        Dim SIDCentroCostoVoceCorrente As Guid
        Dim DescrizioneVoceCorrente As String = ""

        Dim Procedura As SP
        Dim Item As ImageControlItem

        Dim IndiceNumericoSelezione As Int32 = 0
        Dim IndiceNumericoCorrente As Int32 = 0

        ' A new connection is built on every call from the stored server, database and timeout.
        Procedura = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Connessione = New SqlClient.SqlConnection(Procedura.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Connessione.Open()
        Catch exc As Exception
            Errore = True
            MsgErrore = exc.Message
        End Try

        If Not Errore Then
            ' Clearing happens only after the connection opened, so a failed Open leaves the
            ' previous items in the combo.
            ImageComboCentriCosto.Clear()
            ImageComboCentriCosto.Enabled = True

            ' Carica la voce fittizia del centro di costo nullo (altrimenti non si riesce a selezionare questo centro di costo)
            Item = New ImageControlItem
            ' Index 0 is always a placeholder tagged GUID_SISTEMA; the query below excludes
            ' GUID_SISTEMA, so the placeholder appears only once.
            Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO))
            Item.Text = My.Resources.Centro_di_costo_primo_livello_non_definito
            Item.Tag = GUID_SISTEMA
            ImageComboCentriCosto.AddItem(Item)
            If SIDCentroCostoSelezionato = GUID_SISTEMA Then
                IndiceNumericoSelezione = IndiceNumericoCorrente
            End If
            ' Example: if the requested GUID matches the third row returned, the selection index
            ' becomes 3, because the placeholder holds 0; with no match the index stays 0 and the
            ' placeholder is selected.
            IndiceNumericoCorrente += 1

            Sql = "Select SIDCentroCosto, DescrizioneCentroCosto"
            Sql &= " from CentriCosto"
            Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql &= "   and SIDCentroCosto <> @SIDSistema"
            Sql &= " order by DescrizioneCentroCosto"

            Errore = False
            ' The GUIDs are passed as parameters instead of being concatenated into the SQL text.
            ComandoSQL = New SqlClient.SqlCommand(Sql, Connessione)
            ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            ComandoSQL.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)
            Try
                Dati = ComandoSQL.ExecuteReader()
            Catch exc As Exception
                Errore = True
                MsgErrore = exc.Message
            End Try

            If Not Errore Then
                With Dati
                    ' Column 0 holds the GUID and column 1 the description, which is trimmed; rows
                    ' come ordered by description, which fixes their positions in the combo.
                    If .HasRows Then
                        While .Read()
                            SIDCentroCostoVoceCorrente = Dati.GetGuid(0)
                            DescrizioneVoceCorrente = Trim(Dati.GetString(1))

                            Item = New ImageControlItem
                            Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO))
                            Item.Text = DescrizioneVoceCorrente
                            Item.Tag = SIDCentroCostoVoceCorrente
                            ImageComboCentriCosto.AddItem(Item)
                            If SIDCentroCostoVoceCorrente = SIDCentroCostoSelezionato Then
                                IndiceNumericoSelezione = IndiceNumericoCorrente
                            End If
                            IndiceNumericoCorrente += 1
                        End While
                    End If
                    ' The reader is closed before the connection, which is closed once for both
                    ' branches.
                    .Close()
                End With
            Else
                ' On a query failure the list shows a single access-denied item with no Tag,
                ' selected at index 0.
                Item = New ImageControlItem
                Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO))
                Item.Text = My.Resources.ACCESSO_NEGATO
                ImageComboCentriCosto.AddItem(Item)
                ImageComboCentriCosto.SelectedIndex = 0
            End If
            Connessione.Close()
        End If

        ' Errore now covers both the open and the query failure; on error the combo is disabled
        ' and the message shown, otherwise the tracked index is selected.
        If Not Errore Then
            ImageComboCentriCosto.SelectedIndex = IndiceNumericoSelezione
        Else
            ImageComboCentriCosto.Enabled = False
            MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return (Not Errore)

    End Function
#End Region

#Region " Caricamento sottocentri di costo nello User Control "
    ''' <summary>
    ''' Lists the level 2 centres under the given level 1 centre. Unlike level 1, it adds no
    ''' placeholder and shows no message on failure; it returns False instead, so the caller does
    ''' not read this combo's selection.
    ''' </summary>
    Public Function CaricaCentriSubCosto _
    ( _
      ByVal SIDCentroCostoSelezionato As Guid, _
      ByVal SIDCentroSubCostoSelezionato As Guid _
    ) As Boolean

        Dim Connessione As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim Dati As SqlClient.SqlDataReader = Nothing
        Dim Sql As String = ""

        Dim Errore As Boolean = False
        Dim MsgErrore As String = ""

        Dim SIDCentroSubCostoVoceCorrente As Guid
        Dim DescrizioneVoceCorrente As String = ""

        Dim Procedura As SP
        Dim Item As ImageControlItem

        Dim IndiceNumericoSelezione As Int32 = 0
        Dim IndiceNumericoCorrente As Int32 = 0

        Procedura = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Connessione = New SqlClient.SqlConnection(Procedura.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Connessione.Open()
        Catch exc As Exception
            Errore = True
            MsgErrore = exc.Message
        End Try

        If Not Errore Then
            ImageComboCentriSubCosto.Clear()
            ImageComboCentriSubCosto.Enabled = True

            ' Filtered by organisation and parent level 1 centre only; a GUID_SISTEMA row is not
            ' excluded here but relabelled below.
            Sql = "Select SIDCentroSubCosto, DescrizioneCentroSubCosto"
            Sql &= " from CentriSubCosto"
            Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql &= "   and SIDCentroCosto = @SIDCentroCosto"
            Sql &= "  order by DescrizioneCentroSubcosto"

            Errore = False
            ComandoSQL = New SqlClient.SqlCommand(Sql, Connessione)
            ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            ComandoSQL.Parameters.AddWithValue("@SIDCentroCosto", SIDCentroCostoSelezionato)
            Try
                Dati = ComandoSQL.ExecuteReader()
            Catch exc As Exception
                Errore = True
                MsgErrore = exc.Message
            End Try

            If Not Errore Then
                With Dati
                    If .HasRows Then
                        While .Read()
                            SIDCentroSubCostoVoceCorrente = Dati.GetGuid(0)
                            DescrizioneVoceCorrente = Trim(Dati.GetString(1))
                            ' The GUID_SISTEMA row stands for the undefined level 2 centre, so its
                            ' stored description is replaced by the localized text.
                            If SIDCentroSubCostoVoceCorrente = GUID_SISTEMA Then
                                DescrizioneVoceCorrente = My.Resources.Centro_di_costo_secondo_livello_non_definito
                            End If
                            Item = New ImageControlItem
                            Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBCOSTO)
                            Item.Text = DescrizioneVoceCorrente
                            Item.Tag = SIDCentroSubCostoVoceCorrente
                            ImageComboCentriSubCosto.AddItem(Item)
                            ' With no match, for example when a handler passes GUID_NULLO, the
                            ' index stays 0 and the first row by description is selected.
                            If SIDCentroSubCostoVoceCorrente = SIDCentroSubCostoSelezionato Then
                                IndiceNumericoSelezione = IndiceNumericoCorrente
                            End If
                            IndiceNumericoCorrente += 1
                        End While
                    End If
                    .Close()
                End With
            Else
                ' Query failure: one access-denied item with no Tag at index 0; Errore stays True,
                ' so the later selection is skipped.
                Item = New ImageControlItem
                Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO))
                Item.Text = My.Resources.ACCESSO_NEGATO
                ImageComboCentriSubCosto.AddItem(Item)
                ImageComboCentriSubCosto.SelectedIndex = 0
            End If
            Connessione.Close()
        End If

        If Not Errore Then
            ImageComboCentriSubCosto.SelectedIndex = IndiceNumericoSelezione
        Else
            ' Nessuna notifica di errore sul controllo perchè protrebbe non aver i diritti di accesso ai sotto centri di costo
        End If

        Return (Not Errore)

    End Function
#End Region

#Region " Caricamento sotto sottocentri di costo nello User Control "
    ''' <summary>
    ''' Follows the same pattern as the level 2 loader, filtered by organisation and both parent
    ''' GUIDs; GUID_SISTEMA rows get the localized undefined level 3 text, and failures are silent
    ''' apart from returning False.
    ''' </summary>
    Public Function CaricaCentriSubSubCosto _
    ( _
      ByVal SIDCentroCostoSelezionato As Guid, _
      ByVal SIDCentroSubCostoSelezionato As Guid, _
      ByVal SIDCentroSubSubCostoSelezionato As Guid _
    ) As Boolean

        Dim Connessione As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim Dati As SqlClient.SqlDataReader = Nothing
        Dim Sql As String = ""

        Dim Errore As Boolean = False
        Dim MsgErrore As String = ""

        Dim SIDCentroSubSubCostoVoceCorrente As Guid
        Dim DescrizioneVoceCorrente As String = ""

        Dim Procedura As SP
        Dim Item As ImageControlItem

        Dim IndiceNumericoSelezione As Int32 = 0
        Dim IndiceNumericoCorrente As Int32 = 0

        Procedura = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Connessione = New SqlClient.SqlConnection(Procedura.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Connessione.Open()
        Catch exc As Exception
            Errore = True
            MsgErrore = exc.Message
        End Try

        If Not Errore Then
            ImageComboCentriSubSubCosto.Clear()
            ImageComboCentriSubSubCosto.Enabled = True

            Sql = "Select SIDCentroSubSubCosto, DescrizioneCentroSubSubCosto"
            Sql &= " from CentriSubSubCosto"
            Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql &= "   and SIDCentroCosto = @SIDCentroCosto"
            Sql &= "   and SIDCentroSubCosto = @SIDCentroSubCosto"
            Sql &= "  order by DescrizioneCentroSubSubCosto"

            Errore = False
            ComandoSQL = New SqlClient.SqlCommand(Sql, Connessione)
            ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            ComandoSQL.Parameters.AddWithValue("@SIDCentroCosto", SIDCentroCostoSelezionato)
            ComandoSQL.Parameters.AddWithValue("@SIDCentroSubCosto", SIDCentroSubCostoSelezionato)
            Try
                Dati = ComandoSQL.ExecuteReader()
            Catch exc As Exception
                Errore = True
                MsgErrore = exc.Message
            End Try

            If Not Errore Then
                With Dati
                    If .HasRows Then
                        While .Read()
                            SIDCentroSubSubCostoVoceCorrente = Dati.GetGuid(0)
                            DescrizioneVoceCorrente = Trim(Dati.GetString(1))
                            If SIDCentroSubSubCostoVoceCorrente = GUID_SISTEMA Then
                                DescrizioneVoceCorrente = My.Resources.Centro_di_costo_terzo_livello_non_definito
                            End If
                            Item = New ImageControlItem
                            Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO)
                            Item.Text = DescrizioneVoceCorrente
                            Item.Tag = SIDCentroSubSubCostoVoceCorrente
                            ImageComboCentriSubSubCosto.AddItem(Item)
                            ' As at level 2, an unmatched GUID such as GUID_NULLO leaves index 0,
                            ' the first row by description.
                            If SIDCentroSubSubCostoVoceCorrente = SIDCentroSubSubCostoSelezionato Then
                                IndiceNumericoSelezione = IndiceNumericoCorrente
                            End If
                            IndiceNumericoCorrente += 1
                        End While
                    End If
                    .Close()
                End With
            Else
                Item = New ImageControlItem
                Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO))
                Item.Text = My.Resources.ACCESSO_NEGATO
                ImageComboCentriSubSubCosto.AddItem(Item)
                ImageComboCentriSubSubCosto.SelectedIndex = 0
            End If
            Connessione.Close()
        End If

        If Not Errore Then
            ImageComboCentriSubSubCosto.SelectedIndex = IndiceNumericoSelezione
        Else
            ' Nessuna notifica di errore sul controllo perchè protrebbe non aver i diritti di accesso ai sotto centri di costo
        End If

        Return (Not Errore)

    End Function
#End Region

#End Region

#Region " Gestione modifica centro di costo nello User Control "
    Private Sub ImageComboCentriCosto_Load _
    ( _
      ByVal sender As Object, _
      ByVal e As System.EventArgs _
    ) _
    Handles ImageComboCentriCosto.Load
    End Sub

    ''' <summary>
    ''' Ignored during CaricaDati. A user pick at level 1 stores its Tag, then reloads level 2 with
    ''' GUID_NULLO so its first entry is selected, stores that entry's GUID and reloads level 3 the
    ''' same way.
    ''' </summary>
    Private Sub ImageComboCentriCosto_SelectedIndexChanged _
    ( _
      ByVal sender As Object, _
      ByVal e As System.EventArgs _
    ) _
    Handles ImageComboCentriCosto.SelectedIndexChanged
        If Not SwControlloInCaricamento_internal Then
            SIDCentroCostoSelezionato_internal = ImageComboCentriCosto.SelectedItem.Tag
            ' The level 2 selection is read back only when its load returned True.
            If CaricaCentriSubCosto(SIDCentroCostoSelezionato_internal, GUID_NULLO) Then
                SIDCentroSubCostoSelezionato_internal = ImageComboCentriSubCosto.SelectedItem.Tag
                CaricaCentriSubSubCosto(SIDCentroCostoSelezionato_internal, SIDCentroSubCostoSelezionato_internal, GUID_NULLO)
            End If
            ' Raised after the stored GUIDs are updated, so a ValoriModificati handler reads the
            ' new selection.
            ModificaValori()
        End If
    End Sub
#End Region

#Region " Gestione modifica sottocentro di costo nello User Control "
    Private Sub ImageComboCentriSubCosto_Load _
    ( _
      ByVal sender As Object, _
      ByVal e As System.EventArgs _
    ) _
    Handles ImageComboCentriSubCosto.Load
    End Sub

    ''' <summary>
    ''' Stores the new level 2 GUID and reloads level 3 with GUID_NULLO so its first row is
    ''' selected; on success, that row's GUID becomes the stored level 3 selection.
    ''' </summary>
    Private Sub ImageComboCentriSubCosto_SelectedIndexChanged _
    ( _
      ByVal sender As Object, _
      ByVal e As System.EventArgs _
    ) _
    Handles ImageComboCentriSubCosto.SelectedIndexChanged
        If Not SwControlloInCaricamento_internal Then
            SIDCentroSubCostoSelezionato_internal = ImageComboCentriSubCosto.SelectedItem.Tag
            If CaricaCentriSubSubCosto(SIDCentroCostoSelezionato_internal, SIDCentroSubCostoSelezionato_internal, GUID_NULLO) Then
                SIDCentroSubSubCostoSelezionato_internal = ImageComboCentriSubSubCosto.SelectedItem.Tag
            End If
            ModificaValori()
        End If
    End Sub
#End Region

#Region " Gestione modifica sotto sottocentro di costo nello User Control "
    Private Sub ImageComboCentriSubSubCosto_Load _
    ( _
      ByVal sender As Object, _
      ByVal e As System.EventArgs _
    ) _
    Handles ImageComboCentriSubSubCosto.Load
    End Sub

    ''' <summary>
    ''' Level 3 has no dependent level, so a user pick only stores its Tag and raises
    ''' ValoriModificati.
    ''' </summary>
    Private Sub ImageComboCentriSubSubCosto_SelectedIndexChanged _
    ( _
      ByVal sender As Object, _
      ByVal e As System.EventArgs _
    ) _
    Handles ImageComboCentriSubSubCosto.SelectedIndexChanged
        If Not SwControlloInCaricamento_internal Then
            SIDCentroSubSubCostoSelezionato_internal = ImageComboCentriSubSubCosto.SelectedItem.Tag
            ModificaValori()
        End If
    End Sub
#End Region

#Region " Proprieta' pubbliche dello User Control "
    ''' <summary>
    ''' Returns the stored level 1 GUID, which is GUID_SISTEMA when the placeholder is selected and
    ''' GUID_NULLO until a selection is stored.
    ''' </summary>
    Public ReadOnly Property SIDCentroCostoSelezionato() As Guid
        Get
            Return (SIDCentroCostoSelezionato_internal)
        End Get
    End Property
    ''' <summary>
    ''' Level 2 counterpart; it returns GUID_SISTEMA when the undefined row is selected.
    ''' </summary>
    Public ReadOnly Property SIDCentroSubCostoSelezionato() As Guid
        Get
            Return (SIDCentroSubCostoSelezionato_internal)
        End Get
    End Property
    ''' <summary>
    ''' Level 3 counterpart, updated by CaricaDati, by its own handler and by the level 2 handler.
    ''' </summary>
    Public ReadOnly Property SIDCentroSubSubCostoSelezionato() As Guid
        Get
            Return (SIDCentroSubSubCostoSelezionato_internal)
        End Get
    End Property
#End Region

End Class
