Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.SqlClient
Imports System.ServiceProcess 'Necessario per lanciare servizi Windows 
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls

Partial Public Class Asset
    Inherits UserControl

    ''' <summary>
    ''' Looks up the organisation's default ticket type (FunzioniRentador.GUID_SISTEMA) and adds it
    ''' as a child of NodoPadre, or renames the child that already has that SIDTipoChiamata. A
    ''' failed query adds a red error node; a failed connection only shows a message box.
    ''' </summary>
    Private Sub CaricaTipiDiTicketPrimoValore(ByRef NodoPadre As TreeNode)
        '-------------------------------------
        'Data in cui è stata aggiunta la funzione 25.02.2021
        'Parametri in input
        '   NodoPadre Nodo dell'albero di navigazione in cui inserire i nomi dei tipi di ticket
        'Variabili locali
        '   Sqlreader   Reader per lo scorrimento dei dati
        Dim Nodo, NodoAppoggio As New TreeNode
        Dim NomeServer, NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim Indice As Integer = 0
        Dim Aggiunto As Boolean
        Dim NodoControllo As TreeNode
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim SqlReader As SqlDataReader = Nothing
        Dim ErroreRiscontrato As Boolean
        Dim Errore As String = ""
        Dim SQL As String
        Dim SIDTipoChiamata As Guid
        Dim NostroSIDOrganizzazione As Guid
        Dim Sp As New SP(ConnectionTimeOut_internal)
        'Nome del ticket con codice associato
        Dim NomeTicket As String
        'Codice del tipo di ticket
        Dim CodiceTipoTicket As String
        'Breve descrizione
        Dim DescrizioneBreve As String
        'Codice dell'icona da utilizzare per il sistema
        Dim CodiceIcona As Integer

        ' Tag is read late-bound, so NodoPadre.Tag must expose these members or the call fails at
        ' run time.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        NostroSIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        'Connessione al database
        Connessione = New SqlConnection(Sp.StringaConnessione(NomeServer, NomeDataBase))
        ' A failed Open is kept in a flag so the query is skipped and the message box at the end
        ' reports it.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreRiscontrato = True
            Errore = ex.Message
        End Try
        If ErroreRiscontrato = False Then
            Try
            SQL = "Select SIDTipoChiamata, CodiceTipoChiamata, DescrizioneTipoChiamata"
            SQL &= " from TipiChiamata"
            SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SQL &= "   and SIDTipoChiamata = @SIDTipoChiamata"
            Comando = New SqlCommand(SQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", NostroSIDOrganizzazione)
            ' The filter on GUID_SISTEMA means only the default type can be returned; with no
            ' matching row the tree is left unchanged and no message is shown.
            Comando.Parameters.AddWithValue("@SIDTipoChiamata", FunzioniRentador.GUID_SISTEMA)
            Try
                ' A failure here, such as missing rights on TipiChiamata, is shown as the red node
                ' rather than the message box.
                SqlReader = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreRiscontrato = True
                Errore = ex.Message
            End Try
            If ErroreRiscontrato = False Then
                With SqlReader
                    If .HasRows Then
                        .Read()
                        'risale al codice del tipo di ticket
                        SIDTipoChiamata = .GetGuid(0)
                        ' The code is trimmed and upper-cased: " hw " and "Hardware " give the
                        ' name "HW - Hardware".
                        CodiceTipoTicket = .GetString(1).Trim.ToUpper
                        DescrizioneBreve = .GetString(2).Trim
                        'Icona di default. La funzione utilizzata ricerca l'icona a livello di database, in caso di 
                        'Mancato aggiornamento dell'ultima versione di Lanlerix non trova l'icona associata,
                        'in questo caso ricerca una icona predefinita assegnata a livello di recupero IconeDinamiche.vb del progetto Strutture
                        'Aggiunta del 09.01.2025
                        CodiceIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoChiamata(NomeServer, NomeDataBase, NodoPadre.Tag.SIDOrganizzazione, SIDTipoChiamata)
                        'Determina il nome completo del ticket
                        '.29.05.2023, Quando viene riportato il nome del tipo di ticket inserisce codice-descrizione
                        NomeTicket = CodiceTipoTicket & " - " & DescrizioneBreve
                        'se è il tipo di chiamata predefinito aggiunge al nome una denominazione
                        'fissa "Prodefinito"
                        If SIDTipoChiamata = FunzioniRentador.GUID_SISTEMA Then
                            ' Every row returned has this SID, so the Predefinito suffix is always
                            ' appended.
                            NomeTicket &= " (" & My.Resources.Predefinito & ")"
                        End If
                        ' NodoControllo walks the children in step with the loop; Indice only
                        ' counts them.
                        NodoControllo = NodoPadre.FirstNode
                        Aggiunto = False
                        ' With no children, FirstNode.Index in the loop below could not be read,
                        ' so the node is added directly.
                        If NodoPadre.FirstNode Is Nothing Then
                            Nodo = NodoPadre.Nodes.Add(NomeTicket)
                            ' The Tag copies the parent's server, database and organisation so
                            ' this node carries its own context.
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoTipoTicket)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDataBase
                            Nodo.Tag.SIDOrganizzazione = NostroSIDOrganizzazione
                            Nodo.Tag.SIDTipoChiamata = SIDTipoChiamata
                            Nodo.Tag.TipoIcona = CodiceIcona
                            ' Both indices are set so the icon stays the same when the node is
                            ' selected.
                            Nodo.ImageIndex = CodiceIcona
                            Nodo.SelectedImageIndex = CodiceIcona
                        Else
                            '---------------------------------------------------------------------
                            'Verifica se e stata aggiunta l'informazione al nodo
                            For Indice = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                'Controlla se il sistema è presente
                                '.07.08.2022. Aggiunto il controllo per correggere il problema degli utenti che non potevano salvare
                                'se avevano inserito i tipi di ticket dopo il codice associato. Correzione relativa solo se le condizioni necessarie
                                'all'aggiornamento sono superate
                                If CType(NodoControllo.Tag.SIDTipoChiamata, Guid) = SIDTipoChiamata Then
                                    ' The loop does not stop on a match. Every matching child gets
                                    ' the new text, and the last one becomes Nodo.
                                    Aggiunto = True
                                    'imposta il nodo attuale
                                    Nodo = NodoControllo
                                    Nodo.Text = NomeTicket
                                End If
                                NodoControllo = NodoControllo.NextNode
                            Next
                            ' A node is added only when no child has this SIDTipoChiamata, so
                            ' repeated calls rename rather than duplicate.
                            If Aggiunto = False Then
                                'Aggiunge il nodo
                                Nodo = NodoPadre.Nodes.Add(NomeTicket)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoTipoTicket)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDataBase
                                Nodo.Tag.SIDOrganizzazione = NostroSIDOrganizzazione
                                Nodo.Tag.SIDTipoChiamata = SIDTipoChiamata
                                Nodo.Tag.TipoIcona = CodiceIcona
                                Nodo.ImageIndex = CodiceIcona
                                Nodo.SelectedImageIndex = CodiceIcona
                            End If
                        End If
                    End If
                    .Close()
                End With
            Else
                'Crea un nodo che segnali il problema
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoMessaggioErrore)
                ' IndexOfKey gives -1 when the key is not in ImageListDinamica.
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_CHIAMATA_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_CHIAMATA_VIETATO)
            End If
            'Chiude la connessione con il database
            Finally
            Connessione.Close()
            End Try
            'Segnala l'errore
        Else
            ' Errore holds the message of the exception raised by Open.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & Errore, MsgBoxStyle.OkOnly + MsgBoxStyle.DefaultButton1, My.Resources.Attenzione)
        End If
    End Sub
End Class
