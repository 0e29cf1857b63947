Imports LanleRix.StoredProcedures.SP
Imports LanleRix.IconeHardware.Icone
Imports LanleRix.ModuloFunzioni
Imports LanleRix.Registry
Imports LanleRix.TabelleDiDecodifica.TabelleDiDecodifica


Partial Public Class ControlloOggettoHardware302
    Inherits System.Windows.Forms.UserControl

    ' Connessione al database

    ' Dati utente e organizzazione

    ' Dati postazioni

    ' Dati organigramma

    ' Dati contratti

    ' Dichiarazione variabili per icone

    ''' <summary>
    ''' Rebuilds the three cost centre lists for the given workstation and preselects the centres
    ''' stored on it. The second and third levels are filtered by the centres stored on the
    ''' workstation, not by what is currently selected in the first two lists. The public
    ''' SIDCentroCosto, SIDCentroSubCosto and SIDCentroSubSubCosto fields receive the centres read
    ''' (or the fallback values when they cannot be read).
    ''' </summary>
    Sub AggiornaCentriDiCosto(ByVal SIDPostazionePadre As Guid)
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Assigned before connecting, so the field names the requested workstation even when the
        ' database cannot be reached.
        SIDPostazioneProprietario = SIDPostazionePadre

        ' Connessione al database.
        Dim Connessione As New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        ' Stabilisco un oggetto per la gestione dei dati.
        Dim Comando As SqlClient.SqlCommand

        ' Stabilisco un oggetto per la lettura dei dati di risposta.
        Dim LetturaDati As SqlClient.SqlDataReader

        ' Centri di costo letti dalla postazione
        Dim SIDCentroCostoLetto As Guid
        Dim SIDCentroSubCostoLetto As Guid
        Dim SIDCentroSubSubCostoLetto As Guid

        ' Controllo se mi sono già connesso.
        Dim ConnessioneFallita As Boolean

        ' Eccezione per la connessione
        ConnessioneFallita = False
        ' If the connection cannot be opened, none of the lists is touched and they keep their
        ' previous contents.
        Try
            ' Apro la connessione al database.
            Connessione.Open()
        Catch ec As Exception
            ' Connessione al database fallita.
            ConnessioneFallita = True
            Dim ErrDescription As String = ec.Message
        End Try

        If ConnessioneFallita = False Then
            ' Connessione al database riuscita.

            ' Formulo il comando SQL per leggere i dati.
            StringaSQL = "Select SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto"
            StringaSQL &= " from Postazioni"
            StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            StringaSQL &= "   and SIDPostazione = '" & SIDPostazionePadre.ToString & "'"

            ' Eseguo il comando SQL costruito.
            Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)

            Try
                ' Eseguo il comando SQL.
                LetturaDati = Comando.ExecuteReader
            Catch ec As Exception
                ' Errore nella lettura del database
                ConnessioneFallita = True
                Dim ErrDescription As String = ec.Message
            End Try

            If ConnessioneFallita = False Then
                ' Ricerca effettuata con successo

                ' Controllo se ci sono dati di ritorno.
                With LetturaDati
                    ' With no row, the three read identifiers keep their default value and no list
                    ' item matches, so the first list stays on its placeholder. With several rows,
                    ' the last one wins.
                    If .HasRows Then
                        ' Dati della query presenti.
                        Do While .Read
                            SIDCentroCostoLetto = .GetGuid(0)
                            SIDCentroSubCostoLetto = .GetGuid(1)
                            SIDCentroSubSubCostoLetto = .GetGuid(2)
                        Loop
                    End If
                    .Close()
                End With
            Else
                ' Errore nella ricerca dei centri di costo

                ' non devo accedere a nessun centro di costo

                SIDCentroCostoLetto = GUID_SISTEMA
                ' Fallback used when the workstation row cannot be read. The lists below are still
                ' loaded, and preselection compares against these values.
                SIDCentroSubCostoLetto = GUID_NULLO
                SIDCentroSubSubCostoLetto = GUID_SISTEMA

            End If

            ' The fields receive the workstation's centres, as CreaHardwareMultiplo302's
            ' CaricaCentriDiCostoDaPostazione does: the inheritance handlers run this while
            ' FinestraInCaricamento is set, when the lists' own handlers copy nothing into them.
            SIDCentroCosto = SIDCentroCostoLetto
            SIDCentroSubCosto = SIDCentroSubCostoLetto
            SIDCentroSubSubCosto = SIDCentroSubSubCostoLetto


            ' Compongo e visualizzo la prima lista di centri di costo
            ' ----------------------------------------------------------
            Dim Contatore As Integer
            ' Index of the next item added to the first list. The placeholder takes index 0, so
            ' the first database row goes to index 1. This counter must stay in step with AddItem,
            ' or the wrong row is preselected.
            Contatore = 0
            ' Svuoto l'elenco dei centri di costo
            ImageComboCentriCosto.Clear()

            ' Creo un primo elemento "FONTE DI PROVENIENZA"
            Dim NodoCentroCosto As New ImageControls.ImageControlItem
            NodoCentroCosto.Image = Me.Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CENTROCOSTO))
            NodoCentroCosto.Text = My.Resources.Centro_di_costo_primo_livello_non_definito
            NodoCentroCosto.Tag = GUID_SISTEMA
            ImageComboCentriCosto.AddItem(NodoCentroCosto)
            ' The placeholder stays selected unless a row below matches the centre read from the
            ' workstation.
            ImageComboCentriCosto.SelectedIndex = 0
            Contatore += 1


            ' Centri di costo di primo livello
            StringaSQL = "Select SIDCentroCosto, DescrizioneCentroCosto"
            StringaSQL &= " from CentriCosto"
            StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            ' The placeholder added above already stands for the system cost centre, so the query
            ' leaves that row out to avoid listing it twice.
            StringaSQL &= "   and SIDCentroCosto <> '" & GUID_SISTEMA.ToString & "'"
            StringaSQL &= " order by DescrizioneCentroCosto"

            ConnessioneFallita = False
            Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
            Try
                LetturaDati = Comando.ExecuteReader
            Catch ec As Exception
                ConnessioneFallita = True
                Dim ErrDescription As String = ec.Message
            End Try
            If ConnessioneFallita = False Then
                With LetturaDati
                    If .HasRows Then
                        ' Dati da visualizzare effettivamente trovati.
                        ' Caricamento dell'elenco dei centri di costo.

                        ' Avvio la visualizzazione dei dati.
                        Do While .Read

                            ' Visualizzo i dati nell'elenco.
                            Dim SIDCentroCostoTemp As Guid
                            SIDCentroCostoTemp = .GetGuid(0)

                            ' The description field is overwritten on every row, and after the
                            ' loop it holds the last row read, not the selected one. A NULL
                            ' description makes GetString throw, and that exception is not caught
                            ' here.
                            DescrizioneCentroCosto = .GetString(1)

                            ' Eventualmente visualizzo la scritta "primo livello non definito"
                            NodoCentroCosto = New ImageControls.ImageControlItem
                            NodoCentroCosto.Image = Me.Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CENTROCOSTO))
                            If SIDCentroCostoTemp = GUID_SISTEMA Then
                                NodoCentroCosto.Text = My.Resources.Centro_di_costo_primo_livello_non_definito
                                NodoCentroCosto.Tag = GUID_SISTEMA
                            Else
                                NodoCentroCosto.Text = DescrizioneCentroCosto
                                NodoCentroCosto.Tag = SIDCentroCostoTemp
                            End If
                            ImageComboCentriCosto.AddItem(NodoCentroCosto)
                            If SIDCentroCostoTemp = SIDCentroCostoLetto Then
                                ImageComboCentriCosto.SelectedIndex = Contatore
                            End If
                            Contatore += 1
                        Loop

                    End If
                    .Close()
                End With

                ' The second list has no placeholder, so its first row takes index 0. If no row
                ' matches the stored centre, this code selects nothing.
                Contatore = 0
                ' Svuoto l'elenco dei centri di costo
                ImageComboCentriSubCosto.Clear()

                ' Centri di costo di secondo livello
                StringaSQL = "Select SIDCentroSubCosto, DescrizioneCentroSubCosto"
                StringaSQL &= " from CentriSubCosto"
                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                ' Filtered by the first-level centre read from the workstation, so the second list
                ' shows only that centre's children.
                StringaSQL &= "   and SIDCentroCosto = '" & SIDCentroCostoLetto.ToString & "'"
                StringaSQL &= " order by DescrizioneCentroSubCosto"

                ConnessioneFallita = False
                Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
                Try
                    LetturaDati = Comando.ExecuteReader
                Catch ec As Exception
                    ConnessioneFallita = True
                    Dim ErrDescription As String = ec.Message
                End Try

                ' If this query fails, the second and third lists both show the access-denied item
                ' and are disabled, and the third-level query is not run.
                If ConnessioneFallita = False Then
                    With LetturaDati
                        If .HasRows Then
                            ' Dati da visualizzare effettivamente trovati.

                            ' Caricamento dell'elenco dei centri di costo di secondo e terzo livello.

                            ' Avvio la visualizzazione dei dati.
                            Do While .Read

                                ' Visualizzo i dati nell'elenco.
                                Dim SIDCentroSubCostoTemp As Guid
                                SIDCentroSubCostoTemp = .GetGuid(0)

                                DescrizioneCentroSubCosto = .GetString(1)

                                ' Eventualmente visualizzo la scritta "secondo livello non definito"
                                NodoCentroCosto = New ImageControls.ImageControlItem
                                NodoCentroCosto.Image = Me.Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CENTROSUBCOSTO))
                                If SIDCentroSubCostoTemp = GUID_SISTEMA Then
                                    NodoCentroCosto.Text = My.Resources.Centro_di_costo_secondo_livello_non_definito
                                    NodoCentroCosto.Tag = GUID_SISTEMA
                                Else
                                    NodoCentroCosto.Text = DescrizioneCentroSubCosto
                                    NodoCentroCosto.Tag = SIDCentroSubCostoTemp
                                End If
                                ImageComboCentriSubCosto.AddItem(NodoCentroCosto)
                                If SIDCentroSubCostoTemp = SIDCentroSubCostoLetto Then
                                    ImageComboCentriSubCosto.SelectedIndex = Contatore
                                End If
                                Contatore += 1
                            Loop

                        End If
                        .Close()
                    End With

                    ' Centri di costo di terzo livello
                    ' -------------------------------------------------------
                    Contatore = 0
                    ImageComboCentriSubSubCosto.Clear()

                    ' Centri di costo di terzo livello
                    StringaSQL = "Select SIDCentroSubSubCosto, DescrizioneCentroSubSubCosto"
                    StringaSQL &= " from CentriSubSubCosto"
                    StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    StringaSQL &= "   and SIDCentroCosto = '" & SIDCentroCostoLetto.ToString & "'"
                    StringaSQL &= "   and SIDCentroSubCosto = '" & SIDCentroSubCostoLetto.ToString & "'"
                    StringaSQL &= " order by DescrizioneCentroSubSubCosto"

                    ConnessioneFallita = False
                    Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
                    Try
                        LetturaDati = Comando.ExecuteReader
                    Catch ec As Exception
                        ConnessioneFallita = True
                        Dim ErrDescription As String = ec.Message
                    End Try

                    ' A failure here affects only the third list. The first two keep what was
                    ' loaded.
                    If ConnessioneFallita = False Then
                        With LetturaDati
                            If .HasRows Then
                                ' Dati da visualizzare effettivamente trovati.
                                ' Caricamento dell'elenco dei centri di costo di terzo livello.

                                ' Avvio la visualizzazione dei dati.
                                Do While .Read

                                    ' Visualizzo i dati nell'elenco.
                                    Dim SIDCentroSubSubCostoTemp As Guid
                                    SIDCentroSubSubCostoTemp = .GetGuid(0)

                                    DescrizioneCentroSubSubCosto = .GetString(1)

                                    ' Eventualmente visualizzo la scritta "terzo livello non definito"
                                    NodoCentroCosto = New ImageControls.ImageControlItem
                                    NodoCentroCosto.Image = Me.Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CENTROSUBSUBCOSTO))
                                    If SIDCentroSubSubCostoTemp = GUID_SISTEMA Then
                                        NodoCentroCosto.Text = My.Resources.Centro_di_costo_terzo_livello_non_definito
                                        NodoCentroCosto.Tag = GUID_SISTEMA
                                    Else
                                        NodoCentroCosto.Text = DescrizioneCentroSubSubCosto
                                        NodoCentroCosto.Tag = SIDCentroSubSubCostoTemp
                                    End If
                                    ImageComboCentriSubSubCosto.AddItem(NodoCentroCosto)
                                    If SIDCentroSubSubCostoTemp = SIDCentroSubSubCostoLetto Then
                                        ImageComboCentriSubSubCosto.SelectedIndex = Contatore
                                    End If
                                    Contatore += 1
                                Loop

                            End If
                            .Close()
                        End With
                    Else

                        ' simulo una lettura del database senza risultati
                        ' con questo artificio dimostro all'utente
                        ' che il centro non è accessibile ed il pulsante  è disattivato
                        ' resta l'impossibilità di memorizzare l'oggetto.

                        NodoCentroCosto = New ImageControls.ImageControlItem
                        NodoCentroCosto.Image = Me.Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CENTROCOSTO_VIETATO))
                        NodoCentroCosto.Text = My.Resources.ACCESSO_NEGATO
                        ImageComboCentriSubSubCosto.AddItem(NodoCentroCosto)
                        ImageComboCentriSubSubCosto.SelectedIndex = 0
                        ' Nothing in this method sets Enabled back to True, so a list disabled
                        ' here stays disabled across later refreshes done by this method.
                        ImageComboCentriSubSubCosto.Enabled = False

                    End If


                Else


                    ' simulo una lettura del database senza risultati
                    ' con questo artificio dimostro all'utente 
                    ' che il centro non è accessibile ed il pulsante  è disattivato
                    ' resta l'impossibilità di memorizzare l'oggetto.

                    NodoCentroCosto = New ImageControls.ImageControlItem
                    NodoCentroCosto.Image = Me.Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CENTROCOSTO_VIETATO))
                    NodoCentroCosto.Text = My.Resources.ACCESSO_NEGATO
                    ' The same item object is added to both lists.
                    ImageComboCentriSubCosto.AddItem(NodoCentroCosto)
                    ImageComboCentriSubCosto.SelectedIndex = 0
                    ImageComboCentriSubCosto.Enabled = False
                    ImageComboCentriSubSubCosto.Clear()
                    ImageComboCentriSubSubCosto.AddItem(NodoCentroCosto)
                    ImageComboCentriSubSubCosto.SelectedIndex = 0
                    ImageComboCentriSubSubCosto.Enabled = False

                End If
            Else


                ' simulo una lettura del database senza risultati
                ' con questo artificio dimostro all'utente 
                ' che il centro non è accessibile ed il pulsante è disattivato
                ' resta l'impossibilità di memorizzare l'oggetto.

                NodoCentroCosto = New ImageControls.ImageControlItem
                NodoCentroCosto.Image = Me.Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CENTROCOSTO_VIETATO))
                NodoCentroCosto.Text = My.Resources.ACCESSO_NEGATO
                ' When the first-level query fails, all three lists show the access-denied item
                ' and are disabled.
                ImageComboCentriCosto.Clear()
                ImageComboCentriCosto.AddItem(NodoCentroCosto)
                ImageComboCentriCosto.SelectedIndex = 0
                ImageComboCentriCosto.Enabled = False
                ImageComboCentriSubCosto.Clear()
                ImageComboCentriSubCosto.AddItem(NodoCentroCosto)
                ImageComboCentriSubCosto.SelectedIndex = 0
                ImageComboCentriSubCosto.Enabled = False
                ImageComboCentriSubSubCosto.Clear()
                ImageComboCentriSubSubCosto.AddItem(NodoCentroCosto)
                ImageComboCentriSubSubCosto.SelectedIndex = 0
                ImageComboCentriSubSubCosto.Enabled = False

            End If


            ' Chiudo la connessione.
            Connessione.Close()

        Else
            ' Connessione fallita.
            ' Non devo accedere a nessun centro di costo

            SIDCentroCostoLetto = GUID_SISTEMA
            ' Fallback values for the connection failure case, also copied into the public fields.
            SIDCentroSubCostoLetto = GUID_NULLO
            SIDCentroSubSubCostoLetto = GUID_SISTEMA
            SIDCentroCosto = SIDCentroCostoLetto
            SIDCentroSubCosto = SIDCentroSubCostoLetto
            SIDCentroSubSubCosto = SIDCentroSubSubCostoLetto

        End If
    End Sub


    ''' <summary>
    ''' Shows the name and icon of the workstation that holds the item in the owner list. If the
    ''' connection cannot be opened, the list is left as it was. Only a failing query shows the
    ''' access-denied item and disables the list and both buttons.
    ''' </summary>
    Private Sub AggiornaProprietarioOggetto(ByVal SIDPostazionePadre As System.Guid)

        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Connessione al database.
        Dim Connessione As New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        ' Stabilisco un oggetto per la gestione dei dati.
        Dim Comando As SqlClient.SqlCommand

        ' Stabilisco un oggetto per la lettura dei dati di risposta.
        Dim LetturaDati As SqlClient.SqlDataReader

        ' Controllo se mi sono già connesso.
        Dim ConnessioneFallita As Boolean

        ' Realizzo l'elenco delle postazioni
        Dim TipoPostazionePadre As TipoPostazioneLegacy
        Dim NomePostazionePadre As String = ""

        ' Fonte di provenienza
        Dim NodoPostazione As ImageControls.ImageControlItem

        ' Eccezione per la connessione
        ConnessioneFallita = False
        Try
            ' Apro la connessione al database.
            Connessione.Open()
        Catch ec As Exception
            ' Connessione al database fallita.
            ConnessioneFallita = True
            Dim ErrDescription As String = ec.Message
        End Try

        If ConnessioneFallita = False Then
            ' Connessione al database riuscita.

            ' Svuoto l'elenco e lo ricostruisco
            ImageComboProprietario.Clear()

            ' Struttura gerarchica fonti di provenienza
            StringaSQL = "Select Contenitore, DescrizionePostazione"
            StringaSQL &= " from Postazioni"
            StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            StringaSQL &= "   and SIDPostazione = '" & SIDPostazionePadre.ToString & "'"

            ' Eseguo il comando SQL.
            Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)

            Try
                ' Eseguo il comando SQL.
                LetturaDati = Comando.ExecuteReader
            Catch ec As Exception
                ConnessioneFallita = True
                Dim ErrDescription As String = ec.Message
            End Try

            If ConnessioneFallita = False Then

                With LetturaDati
                    ' No row for this workstation leaves the list empty after the Clear above.
                    If .HasRows Then
                        ' Dati della query presenti.

                        ' Avvio la visualizzazione dei dati.
                        Do While .Read

                            ' Visualizzo i dati nell'elenco.
                            If .GetBoolean(0) = False Then
                                TipoPostazionePadre = TipoPostazioneLegacy.POSTAZIONE
                            Else
                                TipoPostazionePadre = TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                            End If
                            NomePostazionePadre = Trim(.GetString(1))
                            NodoPostazione = New ImageControls.ImageControlItem
                            ' The null identifier, GUID_POSTAZIONE_CARICO and
                            ' GUID_POSTAZIONE_SCARICO_250 are never listed. The selection is
                            ' cleared instead, even though their row was read.
                            If SIDPostazionePadre <> GUID_NULLO And SIDPostazionePadre <> GUID_POSTAZIONE_CARICO And SIDPostazionePadre <> GUID_POSTAZIONE_SCARICO_250 Then
                                Select Case TipoPostazionePadre
                                    Case TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                                        NodoPostazione.Image = Me.Icone.ImageListDinamica.Images(Icone.IMMAGINE_POSTAZIONE_CONTENITORE)
                                    Case TipoPostazioneLegacy.POSTAZIONE
                                        NodoPostazione.Image = Me.Icone.ImageListDinamica.Images(Icone.IMMAGINE_POSTAZIONE)
                                End Select

                                NodoPostazione.Text = NomePostazionePadre
                                ImageComboProprietario.AddItem(NodoPostazione)
                                ' Every row appends an item and reselects index 0, so with more
                                ' than one row the first one stays shown.
                                ImageComboProprietario.SelectedIndex = 0

                            Else
                                ImageComboProprietario.SelectedIndex = -1
                            End If

                        Loop

                    End If
                    .Close()
                End With
            Else

                ' simulo una lettura del database senza risultati
                ' con questo artificio dimostro all'utente 
                ' che il centro non è accessibile ed il pulsante è disattivato
                ' resta l'impossibilità di memorizzare l'oggetto.

                NodoPostazione = New ImageControls.ImageControlItem
                NodoPostazione.Image = Me.Icone.ImageListDinamica.Images(Icone.IMMAGINE_POSTAZIONE_VIETATA)
                NodoPostazione.Text = My.Resources.ACCESSO_NEGATO
                ImageComboProprietario.AddItem(NodoPostazione)
                ImageComboProprietario.SelectedIndex = 0
                ImageComboProprietario.Enabled = False
                ButtonSfogliaPostazioneProprietario.Enabled = False
                ButtonCancellaProprietario.Enabled = False
            End If

            ' Chiudo la connessione.
            Connessione.Close()

        End If

    End Sub

    ''' <summary>
    ''' Draws the coverage periods of one contract and coverage type on the weekly chart, one column
    ''' per weekday, with time of day running downwards. The three identifiers are passed in rather
    ''' than read from the public fields.
    ''' </summary>
    Private Sub DisegnaGrafico(ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Copertura As Guid)

        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Connessione al database.
        Dim Connessione As New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        ' Stabilisco un oggetto per la gestione dei dati.
        Dim Comando As SqlClient.SqlCommand

        ' Stabilisco un oggetto per la lettura dei dati di risposta.
        Dim LetturaDati As SqlClient.SqlDataReader

        ' Controllo se mi sono già connesso.
        Dim ConnessioneFallita As Boolean
        Dim ErrMess As String


        ' Variabili codice
        Dim GiornoDellaSettimana As Byte
        Dim OraInizio As Date
        Dim OraFine As Date

        Dim MinutiOraInizio As Single
        Dim MinutiOraFine As Single

        Dim X1SuPix As Long
        Dim Y1SuPix As Long
        Dim X2SuPix As Long
        Dim Y2SuPix As Long

        ' Eccezione per la connessione
        ConnessioneFallita = False
        Try
            ' Apro la connessione al database.
            Connessione.Open()
        Catch ec As Exception
            ' Connessione al database fallita.
            ConnessioneFallita = True
            ErrMess = ec.Message
        End Try

        If ConnessioneFallita = False Then
            ' Connessione al database riuscita.

            Dim LimiteColonnaSinistra As Long = 15
            Dim LimiteColonnaDestra As Long = 83
            Dim PasTraToretti As Double

            Dim OffsetPixels As Integer = 43

            Dim PasVerticale As Integer = 22
            Dim PasOrizzontale As Integer = 11

            ' Pixels per minute on the vertical time axis: 68 pixels between row 15 (00:00) and
            ' row 83 (24:00), spread over 1440 minutes, about 0.0472. A period starting at 12:00
            ' (720 minutes) lands on row 720 * 68 / 1440 + 15 = 49.
            PasTraToretti = (LimiteColonnaDestra - LimiteColonnaSinistra) / (24 * 60)

            ' Formulo il comando SQL per leggere i dati.
            StringaSQL = "Select GiornoDellaSettimana, OraInizio, OraFine"
            StringaSQL &= " from ContrattiTipiCoperturaPeriodi"
            StringaSQL &= " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            StringaSQL &= "   and SIDContratto = '" & Contratto.ToString & "'"
            StringaSQL &= "   and SIDCopertura = '" & Copertura.ToString & "'"
            ' Ordering by day and start time fixes the drawing order, so where periods overlap the
            ' later one covers the earlier.
            StringaSQL &= " order by GiornoDellaSettimana, OraInizio"

            ' Eseguo il comando SQL costruito.
            Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
            Dim eccezione As Boolean
            eccezione = False
            Try
                ' Eseguo il comando SQL.
                LetturaDati = Comando.ExecuteReader
            Catch ec As Exception
                eccezione = True
                ErrMess = ec.Message
            End Try

            If eccezione = False Then

                ' Each redraw starts from a copy of the hidden template, so rectangles from a
                ' previously shown contract or coverage do not pile up and the template itself is
                ' never drawn on. The copy is made only when the query succeeded. When the
                ' connection cannot be opened, the chart keeps whatever it showed before.
                Dim ImmaginePrecedente As Image = PictureBoxGrafico.Image
                PictureBoxGrafico.Image = CType(PictureBoxGraficoNascosto.Image.Clone, Image)
                If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()

                ' Lettura dei periodi e rappresentazione su grafico
                With LetturaDati
                    If .HasRows Then
                        ' Dati della query presenti.

                        ' Avvio la visualizzazione dei dati.
                        Do While .Read


                            ' Misuro la lunghezza (in minuti) dei periodi da disegnare
                            GiornoDellaSettimana = .GetByte(0)
                            OraInizio = .GetDateTime(1)
                            OraFine = .GetDateTime(2)

                            ' Trasformo gli orari in minuti
                            MinutiOraInizio = OraInizio.Hour * 60 + OraInizio.Minute
                            MinutiOraFine = OraFine.Hour * 60 + OraFine.Minute

                            ' An end of 00:00 not equal to the start means midnight at the end of
                            ' the day. It is moved to minute 1440 so the box reaches the bottom
                            ' row 83 instead of collapsing back to the top. For example 18:00 to
                            ' 00:00 becomes minutes 1080 to 1440, rows 66 to 83. The comparison
                            ' uses the full date and time values read from the row.
                            If (OraFine <> OraInizio) And MinutiOraFine = 0 Then
                                MinutiOraFine = 1440
                            End If

                            ' Ridimensiono i periodi su unità a pixels
                            MinutiOraInizio = MinutiOraInizio * PasTraToretti + LimiteColonnaSinistra
                            MinutiOraFine = MinutiOraFine * PasTraToretti + LimiteColonnaSinistra

                            ' Stabilisco ascisse e ordinate (pixel)
                            X1SuPix = OffsetPixels + (GiornoDellaSettimana - 1) * PasVerticale
                            ' The Single row value is rounded to the nearest whole pixel when
                            ' stored in the Long. 08:30 gives 510 * 68 / 1440 + 15 = 39.08, so row
                            ' 39.
                            Y1SuPix = MinutiOraInizio
                            X2SuPix = OffsetPixels + (GiornoDellaSettimana - 1) * PasVerticale + PasOrizzontale
                            Y2SuPix = MinutiOraFine

                            ' Disegno il rettangolo corrispondente nel grafico.
                            DisegnaRettangolo(Me.PictureBoxGrafico.Image, X1SuPix, Y1SuPix, X2SuPix, Y2SuPix, Color.Magenta, Color.Black)

                        Loop
                    End If
                    .Close()
                End With

            Else

                ' Lettura dei periodi disallineati
                ' Genero una scritta ACCESSO NEGATO

                Me.ImageComboTipiCopertura.Enabled = False

                ' On a failed period query, the coverage type list has just been disabled and the
                ' chart is replaced by a copy of the access-denied template.
                PictureBoxGrafico.Image = CType(PictureBoxGraficoNascostoVietato.Image.Clone, Image)


            End If

            ' Chiudo la connessione.
            Connessione.Close()

        End If


    End Sub

    ''' <summary>
    ''' Fills the rectangle between the two corners, both corners included, whatever the order of
    ''' the coordinates. Pixels on the first or last column or row get the outer colour and the rest
    ''' get the inner one. From (43, 49) to (54, 66) it sets 12 by 18 pixels, with the inner colour
    ''' only on x 44 to 53 and y 50 to 65. When y1 equals y2, the single row is drawn entirely in
    ''' the outer colour.
    ''' </summary>
    Private Sub DisegnaRettangolo(ByRef SupportoGrafico As Bitmap, ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, ByRef ColoreInterno As Color, ByRef ColoreEsterno As Color)

        Dim PuntoX As Long
        Dim PuntoY As Long

        ' The four branches only swap the loop bounds so the loops always run from the smaller to
        ' the larger coordinate. The edge tests still compare against the original x1, x2, y1, y2.
        If y1 < y2 Then
            For PuntoY = y1 To y2
                If x1 < x2 Then
                    For PuntoX = x1 To x2
                        If PuntoX = x1 Or PuntoX = x2 Then
                            SupportoGrafico.SetPixel(CInt(PuntoX), CInt(PuntoY), ColoreEsterno)
                        ElseIf PuntoY = y1 Or PuntoY = y2 Then
                            SupportoGrafico.SetPixel(CInt(PuntoX), CInt(PuntoY), ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(CInt(PuntoX), CInt(PuntoY), ColoreInterno)
                        End If
                    Next
                Else
                    For PuntoX = x2 To x1
                        If PuntoX = x1 Or PuntoX = x2 Then
                            SupportoGrafico.SetPixel(CInt(PuntoX), CInt(PuntoY), ColoreEsterno)
                        ElseIf PuntoY = y1 Or PuntoY = y2 Then
                            SupportoGrafico.SetPixel(CInt(PuntoX), CInt(PuntoY), ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(CInt(PuntoX), CInt(PuntoY), ColoreInterno)
                        End If
                    Next
                End If
            Next
        Else
            For PuntoY = y2 To y1
                If x1 < x2 Then
                    For PuntoX = x1 To x2
                        If PuntoX = x1 Or PuntoX = x2 Then
                            SupportoGrafico.SetPixel(CInt(PuntoX), CInt(PuntoY), ColoreEsterno)
                        ElseIf PuntoY = y1 Or PuntoY = y2 Then
                            SupportoGrafico.SetPixel(CInt(PuntoX), CInt(PuntoY), ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(CInt(PuntoX), CInt(PuntoY), ColoreInterno)
                        End If
                    Next
                Else
                    For PuntoX = x2 To x1
                        If PuntoX = x1 Or PuntoX = x2 Then
                            SupportoGrafico.SetPixel(CInt(PuntoX), CInt(PuntoY), ColoreEsterno)
                        ElseIf PuntoY = y1 Or PuntoY = y2 Then
                            SupportoGrafico.SetPixel(CInt(PuntoX), CInt(PuntoY), ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(CInt(PuntoX), CInt(PuntoY), ColoreInterno)
                        End If
                    Next
                End If
            Next
        End If

    End Sub

    Private Sub ImageComboContratti_Load(sender As Object, e As System.EventArgs) Handles ImageComboContratti.Load

    End Sub

End Class
