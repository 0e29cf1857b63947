' Loads the cost-center and owner selections of this control from the database for a given parent
' station. CaricaCentriDiCostoDaPostazione reads the station's three cost-center levels into the
' *Postazione fields and the Me.SIDCentro* fields, then fills three cascading combos: first level,
' second level filtered by the stored first level, third level filtered by both.
' CaricaProprietarioOggetto shows the parent station's description and icon in the owner combo.
' Each method opens its own connection and shares the class fields StringaSQL, SIDOrganizzazione
' and Icone_internal; a failed query replaces a combo's content with a disabled ACCESSO_NEGATO
' item.
Imports DormeNix.RemoteMethods
Imports LanleRix.StoredProcedures
Imports LanleRix.SistemaCostiOrganizzazione
Imports LanleRix.IconeHardware
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports LanleRix.Registry
Imports LanleRix.ImageControls
Imports LanleRix.ScritturaEventi
Imports System.Text

Partial Public Class CreaHardwareMultiplo302
    Inherits System.Windows.Forms.UserControl

#Region " VARIABILI PER LE INFORMAZIONI SULLA CONNESSIONE A LANLERIX"

#End Region

    ''' <summary>
    ''' Public entry point; the parent station becomes the owner and its cost centers become both
    ''' the stored values and the preselected combo items.
    ''' </summary>
    Public Sub CaricaCentriDiCostoDaPostazione(ByVal SIDPostazionePadre As Guid)

        ' Set before any database access, so the owner is recorded even when the connection cannot
        ' be opened.
        SIDPostazioneProprietario = SIDPostazionePadre
        Dim Conn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Dr As SqlClient.SqlDataReader
        Dim ErroreDB As Boolean
        ' These locals shadow the fields of the same name: inside this method an unqualified
        ' SIDCentroCosto is the row value just read, while Me.SIDCentroCosto is the stored
        ' selection it is compared against.
        Dim SIDCentroCosto As Guid
        Dim SIDCentroSubCosto As Guid
        Dim SIDCentroSubSubCosto As Guid
        Dim ItemImageCombo As ImageControlItem
        Dim NumeroItemCombo As Integer
        Dim StringaConnessione As String

        ' The connection string is built from the server and database names held by the control.
        StringaConnessione = LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal)

        'Step 1
        Conn = New SqlClient.SqlConnection(StringaConnessione)

        ' An open failure is only recorded in ErroreDB; the outer Else sets the default cost
        ' centers and leaves every combo untouched.
        ErroreDB = False
        Try
            Conn.Open()
        Catch ex As Exception
            ErroreDB = True
        End Try
        If ErroreDB = False Then
            ' The Finally block closes the connection whether the steps below complete or throw.
            Try
            ' Devo caricare i centri di costo legati al proprietario SIDPostazioneProprietario
            StringaSQL = "Select SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto"
            StringaSQL = StringaSQL & " from Postazioni"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and SIDPostazione = @SIDPostazione"


            ' Parameterised query, so the GUIDs are passed as values rather than concatenated into
            ' the SQL text.
            Cmd = New SqlClient.SqlCommand(StringaSQL, Conn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Cmd.Parameters.AddWithValue("@SIDPostazione", SIDPostazionePadre)
            Try
                Dr = Cmd.ExecuteReader
            Catch ex As Exception
                ErroreDB = True
            End Try
            ' If the station has no row the loop never runs and the three *Postazione fields keep
            ' whatever values they held before; with several rows the last one read wins.
            If ErroreDB = False Then
                With Dr
                    If .HasRows = True Then
                        Do While .Read
                            SIDCentroCostoPostazione = .GetGuid(0)
                            SIDCentroSubCostoPostazione = .GetGuid(1)
                            SIDCentroSubSubCostoPostazione = .GetGuid(2)
                        Loop
                    End If
                End With
                Dr.Close()
                Dr = Nothing
            Else
                ' On a failed read the defaults are GUID_SISTEMA for the first and third level and
                ' GUID_NULLO for the second.
                SIDCentroCostoPostazione = GUID_SISTEMA
                SIDCentroSubCostoPostazione = GUID_NULLO
                SIDCentroSubSubCostoPostazione = GUID_SISTEMA
            End If

            ' Copied into the fields that later drive both the preselection in each combo and the
            ' WHERE filters of the second- and third-level queries.
            Me.SIDCentroCosto = SIDCentroCostoPostazione
            Me.SIDCentroSubCosto = SIDCentroSubCostoPostazione
            Me.SIDCentroSubSubCosto = SIDCentroSubSubCostoPostazione

            ' Counts the items added so far, so that its value is always the index the next added
            ' item will get.
            NumeroItemCombo = 0

            'Devo aggiungere il "Non specificato"
            ImageComboCentriCosto.Clear()
            ' The first-level combo always starts with a placeholder at index 0 tagged
            ' GUID_SISTEMA and selected, so it stays selected when no loaded center matches.
            ItemImageCombo = New ImageControlItem
            ItemImageCombo.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO))
            ItemImageCombo.Text = My.Resources.Centro_di_costo_primo_livello_non_definito
            ItemImageCombo.Tag = GUID_SISTEMA
            ImageComboCentriCosto.AddItem(ItemImageCombo)
            ImageComboCentriCosto.SelectedIndex = 0
            NumeroItemCombo = NumeroItemCombo + 1

            '### Step 0 ###
            'Devo caricare tutti i centri di costo (primo livello)

            StringaSQL = "Select SIDCentroCosto, DescrizioneCentroCosto"
            StringaSQL = StringaSQL & " from CentriCosto"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The system center is excluded because it is already represented by the placeholder;
            ' a stored GUID_SISTEMA therefore matches only the placeholder.
            StringaSQL = StringaSQL & "   and SIDCentroCosto <> @SIDCentroCostoSistema"
            StringaSQL = StringaSQL & " order by DescrizioneCentroCosto"


            ' ErroreDB is reused, so it must be reset before each new query.
            ErroreDB = False
            Cmd = New SqlClient.SqlCommand(StringaSQL, Conn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Cmd.Parameters.AddWithValue("@SIDCentroCostoSistema", GUID_SISTEMA)
            Try
                Dr = Cmd.ExecuteReader
            Catch ex As Exception
                ErroreDB = True
            End Try
            If ErroreDB = False Then
                With Dr
                    If .HasRows Then
                        Do While .Read
                            SIDCentroCosto = .GetGuid(0)
                            DescrizioneCentroCosto = .GetString(1)

                            ItemImageCombo = New ImageControlItem
                            ItemImageCombo.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO))
                            ItemImageCombo.Text = DescrizioneCentroCosto
                            ItemImageCombo.Tag = SIDCentroCosto
                            ImageComboCentriCosto.AddItem(ItemImageCombo)

                            ' Example: placeholder at 0, centers A, B, C added at 1, 2, 3; if
                            ' Me.SIDCentroCosto equals B's id, SelectedIndex becomes 2.
                            If SIDCentroCosto = Me.SIDCentroCosto Then
                                ImageComboCentriCosto.SelectedIndex = NumeroItemCombo
                            End If
                            NumeroItemCombo = NumeroItemCombo + 1
                        Loop
                    End If
                End With
                Dr.Close()
                Dr = Nothing

                '### Step 1 ###
                'Devo caricare tutti i centri di costo (secondo livello)
                NumeroItemCombo = 0
                ' The second-level combo has no placeholder, so its counter restarts at 0 and
                ' nothing is selected by this code when no row matches Me.SIDCentroSubCosto.
                ImageComboCentriSubCosto.Clear()

                StringaSQL = "Select SIDCentroSubCosto, DescrizioneCentroSubCosto"
                StringaSQL = StringaSQL & " from CentriSubCosto"
                StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and SIDCentroCosto = @SIDCentroCosto"
                StringaSQL = StringaSQL & " order by DescrizioneCentroSubCosto"

                ErroreDB = False
                Cmd = New SqlClient.SqlCommand(StringaSQL, Conn)
                Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                ' Filters on the stored first level, not on whatever the first-level combo
                ' currently shows.
                Cmd.Parameters.AddWithValue("@SIDCentroCosto", Me.SIDCentroCosto)
                Try
                    Dr = Cmd.ExecuteReader
                Catch ex As Exception
                    ErroreDB = True
                End Try

                ' On failure the Else branch at the second level puts the access-denied item into
                ' both the second- and third-level combos.
                If ErroreDB = False Then
                    With Dr
                        If .HasRows Then
                            Do While .Read
                                SIDCentroSubCosto = .GetGuid(0)
                                DescrizioneCentroSubCosto = .GetString(1)
                                ItemImageCombo = New ImageControlItem
                                ItemImageCombo.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO))
                                ItemImageCombo.Text = DescrizioneCentroSubCosto
                                ItemImageCombo.Tag = SIDCentroSubCosto
                                ImageComboCentriSubCosto.AddItem(ItemImageCombo)
                                ' Same index rule as the first level, but without the placeholder
                                ' offset: the first row gets index 0.
                                If SIDCentroSubCosto = Me.SIDCentroSubCosto Then
                                    ImageComboCentriSubCosto.SelectedIndex = NumeroItemCombo
                                End If
                                NumeroItemCombo = NumeroItemCombo + 1
                            Loop
                        End If
                    End With
                    Dr.Close()
                    Dr = Nothing
                    NumeroItemCombo = 0
                    ' Cleared only here, after the second level has loaded successfully.
                    ImageComboCentriSubSubCosto.Clear()

                    StringaSQL = "Select SIDCentroSubSubCosto, DescrizioneCentroSubSubCosto"
                    StringaSQL = StringaSQL & " from CentriSubSubCosto"
                    StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and SIDCentroCosto = @SIDCentroCosto"
                    StringaSQL = StringaSQL & "   and SIDCentroSubCosto = @SIDCentroSubCosto"
                    StringaSQL = StringaSQL & " order by DescrizioneCentroSubSubCosto"

                    ErroreDB = False
                    Cmd = New SqlClient.SqlCommand(StringaSQL, Conn)
                    Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Cmd.Parameters.AddWithValue("@SIDCentroCosto", Me.SIDCentroCosto)
                    ' The third level is narrowed by both parent levels stored in the fields.
                    Cmd.Parameters.AddWithValue("@SIDCentroSubCosto", Me.SIDCentroSubCosto)
                    Try
                        Dr = Cmd.ExecuteReader
                    Catch ex As Exception
                        ErroreDB = True
                    End Try


                    If ErroreDB = False Then
                        With Dr
                            If .HasRows Then
                                Do While .Read
                                    SIDCentroSubSubCosto = .GetGuid(0)
                                    DescrizioneCentroSubSubCosto = .GetString(1)

                                    ItemImageCombo = New ImageControlItem
                                    ItemImageCombo.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO))
                                    ItemImageCombo.Text = DescrizioneCentroSubSubCosto
                                    ItemImageCombo.Tag = SIDCentroSubSubCosto
                                    ImageComboCentriSubSubCosto.AddItem(ItemImageCombo)
                                    ' When no third-level row matches, no selection is made here.
                                    If SIDCentroSubSubCosto = Me.SIDCentroSubSubCosto Then
                                        ImageComboCentriSubSubCosto.SelectedIndex = NumeroItemCombo
                                    End If
                                    NumeroItemCombo = NumeroItemCombo + 1
                                Loop
                            End If
                        End With
                        Dr.Close()
                        Dr = Nothing

                    Else
                        'Lvl 2
                        ItemImageCombo = New ImageControlItem
                        ' Only the third level is replaced and disabled; the first two combos keep
                        ' the lists they just loaded.
                        ItemImageCombo.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO))
                        ItemImageCombo.Text = My.Resources.ACCESSO_NEGATO
                        ImageComboCentriSubSubCosto.AddItem(ItemImageCombo)
                        ImageComboCentriSubSubCosto.SelectedIndex = 0
                        ImageComboCentriSubSubCosto.Enabled = False
                    End If
                Else
                    'Lvl 2
                    ItemImageCombo = New ImageControlItem
                    ' No Clear is needed for the second-level combo because it was cleared just
                    ' before its query; the same item object is then added to the third-level
                    ' combo as well.
                    ItemImageCombo.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO))
                    ItemImageCombo.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboCentriSubCosto.AddItem(ItemImageCombo)
                    ImageComboCentriSubCosto.SelectedIndex = 0
                    ImageComboCentriSubCosto.Enabled = False

                    ImageComboCentriSubSubCosto.Clear()
                    ImageComboCentriSubSubCosto.AddItem(ItemImageCombo)
                    ImageComboCentriSubSubCosto.SelectedIndex = 0
                    ImageComboCentriSubSubCosto.Enabled = False
                End If
            Else
                ' Lvl 1
                ItemImageCombo = New ImageControlItem
                ' A failed first-level query blanks all three levels, because the lower levels
                ' depend on it.
                ItemImageCombo.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO))
                ItemImageCombo.Text = My.Resources.ACCESSO_NEGATO
                ' Clear is required here because the placeholder was already added before the
                ' query ran.
                ImageComboCentriCosto.Clear()
                ImageComboCentriCosto.AddItem(ItemImageCombo)
                ImageComboCentriCosto.SelectedIndex = 0
                ImageComboCentriCosto.Enabled = False

                ImageComboCentriSubCosto.Clear()
                ImageComboCentriSubCosto.AddItem(ItemImageCombo)
                ImageComboCentriSubCosto.SelectedIndex = 0
                ImageComboCentriSubCosto.Enabled = False

                ImageComboCentriSubSubCosto.Clear()
                ImageComboCentriSubSubCosto.AddItem(ItemImageCombo)
                ImageComboCentriSubSubCosto.SelectedIndex = 0
                ImageComboCentriSubSubCosto.Enabled = False
            End If
            Finally
            ' Closing runs on every path that opened the connection successfully.
            Conn.Close()
            End Try
        Else
            ' Reached only when the connection could not be opened: the stored values get the same
            ' defaults as a failed station read, but the combos keep their previous content.
            SIDCentroCostoPostazione = GUID_SISTEMA
            SIDCentroSubCostoPostazione = GUID_NULLO
            SIDCentroSubSubCostoPostazione = GUID_SISTEMA
            Me.SIDCentroCosto = SIDCentroCostoPostazione
            Me.SIDCentroSubCosto = SIDCentroSubCostoPostazione
            Me.SIDCentroSubSubCosto = SIDCentroSubSubCostoPostazione

        End If

    End Sub

    ''' <summary>
    ''' Fills the owner combo with the parent station's description and an icon chosen by its
    ''' Contenitore flag.
    ''' </summary>
    Private Sub CaricaProprietarioOggetto(ByVal SIDPostazionePadre As Guid)
        Dim Conn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Dr As SqlClient.SqlDataReader
        ' Initialised here because the open failure below is the first place that can set it.
        Dim ErroreDB As Boolean = False
        Dim TipoContenitore As TipoPostazioneLegacy
        Dim DescrizionePostazione As String = ""
        Dim ItemImageCombo As ImageControlItem
        Dim StringaConnessione As String

        StringaConnessione = LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal)

        'Step 1
        Conn = New SqlClient.SqlConnection(StringaConnessione)

        ' If the connection cannot be opened the method does nothing, leaving the owner combo and
        ' browse button as they were.
        Try
            Conn.Open()
        Catch ex As Exception
            ErroreDB = True
        End Try

        If ErroreDB = False Then
            ' Cleared before the query so that a failed or empty result shows only the
            ' access-denied item or nothing at all.
            ImageComboProprietario.Clear()

            StringaSQL = "Select Contenitore, DescrizionePostazione"
            StringaSQL = StringaSQL & " from Postazioni"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and SIDPostazione = @SIDPostazione"

            Cmd = New SqlClient.SqlCommand(StringaSQL, Conn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Cmd.Parameters.AddWithValue("@SIDPostazione", SIDPostazionePadre)
            Try
                Dr = Cmd.ExecuteReader
            Catch ex As Exception
                ErroreDB = True
            End Try


            If ErroreDB = False Then
                With Dr
                    If .HasRows = True Then
                        ' Only the first row is read; a station without a row leaves the combo
                        ' empty.
                        Dr.Read()
                        ' The Contenitore bit selects the enum value: False gives POSTAZIONE, True
                        ' gives POSTAZIONE_CONTENITORE, which in turn picks the icon below.
                        If .GetBoolean(0) = False Then
                            TipoContenitore = TipoPostazioneLegacy.POSTAZIONE
                        Else
                            TipoContenitore = TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                        End If

                        ' Surrounding spaces are removed before the text is shown.
                        DescrizionePostazione = Trim(.GetString(1))

                        ItemImageCombo = New ImageControlItem

                        ' The null GUID and the two special stations produce no owner item; all
                        ' three comparisons must hold before an item is added.
                        If (SIDPostazionePadre <> GUID_NULLO) And (SIDPostazionePadre <> GUID_POSTAZIONE_CARICO) And (SIDPostazionePadre <> GUID_POSTAZIONE_SCARICO_250) Then
                            Select Case TipoContenitore
                                Case TipoPostazioneLegacy.POSTAZIONE
                                    ItemImageCombo.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE)
                                Case TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                                    ItemImageCombo.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                            End Select

                            ItemImageCombo.Text = DescrizionePostazione

                            ' The single added item is at index 0, so selecting 0 shows the owner.
                            ImageComboProprietario.AddItem(ItemImageCombo)
                            ImageComboProprietario.SelectedIndex = 0
                        Else
                            ' For the special stations the combo stays empty with no selection.
                            ImageComboProprietario.SelectedIndex = -1
                        End If
                    End If
                End With
                Dr.Close()
                Dr = Nothing

            Else
                ' A failed query shows a disabled access-denied item and also disables the button
                ' for browsing to another owner station.
                ItemImageCombo = New ImageControlItem
                ItemImageCombo.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                ItemImageCombo.Text = My.Resources.ACCESSO_NEGATO
                ImageComboProprietario.AddItem(ItemImageCombo)
                ImageComboProprietario.SelectedIndex = 0
                ImageComboProprietario.Enabled = False
                ButtonSfogliaPostazioneProprietario.Enabled = False
            End If
            ' Closed here only on the path where Open succeeded.
            Conn.Close()
        End If
    End Sub


End Class
