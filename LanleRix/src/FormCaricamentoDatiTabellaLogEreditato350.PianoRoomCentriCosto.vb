Imports System.Windows.Forms
Imports LanleRix.ModuliComuni
Imports System.Data.SqlClient

#Region " Partial Form - FormCaricamentoDatiTabellaLogEreditato "
Partial Public Class FormCaricamentoDatiTabellaLogEreditato350
    Inherits FormMDIChildGenerico

#Region " Componenti "
#End Region

#Region " Style Guide "

#Region " Metodi (Public) "

#Region " CreaAggiornaPiano "
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Crea o Aggiorna un Piano a seconda se questo sia già presente o meno a DB
    ''' </summary>
    ''' <param name="RigaCorrente"></param>
    ''' <param name="NomeAreaScarico"></param>
    ''' <param name="Organizzazione"></param>
    ''' <param name="NomeOrganizzazione"></param>
    ''' <param name="Area"></param>
    ''' <param name="NomeArea"></param>
    ''' <param name="Sito"></param>
    ''' <param name="NomeSito"></param>
    ''' <param name="Building"></param>
    ''' <param name="NomeBuilding"></param>
    ''' <param name="Piano"></param>
    ''' <param name="NomePiano"></param>
    ''' <returns>Esito della creazione o Aggiornamento del Piano</returns>
    ''' --------------------------------------------------------------------------------
    Public Function CreaAggiornaPiano(ByVal RigaCorrente As Integer, ByVal NomeAreaScarico As String, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByVal Area As Guid, ByVal NomeArea As String, ByVal Sito As Guid, ByVal NomeSito As String, ByVal Building As Guid, ByVal NomeBuilding As String, ByRef Piano As Guid, ByVal NomePiano As String) As Boolean

        ' Stays False on every failure path. It turns True only where the ByRef id has just
        ' been assigned, so on False the caller's Piano keeps the value it came in with.
        Dim Risultato As Boolean = False

        ' ----- Dichiarazione Variabili -----
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        ' Starts as Nothing and is only dereferenced while ErroreDurante is still False, that
        ' is after ExecuteReader has returned.
        Dim Lettore As SqlDataReader = Nothing
        ' Once set it is never cleared. A failure in Open or in either ExecuteReader sends the
        ' method to an error branch that shows and logs MessaggioErrore.
        Dim ErroreDurante As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim Query As String = ""
        Dim MessaggioRigaCorrente As String = ""

        ' An Area equal to GUID_SISTEMA means there is no real location to look up. The floor
        ' takes GUID_SISTEMA as well, the call succeeds and no connection is opened.
        If Area = ModuloInizio.GUID_SISTEMA Then
            Piano = ModuloInizio.GUID_SISTEMA
            Risultato = True
        Else

            ' Each call opens its own connection from the server and database names held by
            ' the form.
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ' ----- Apertura connessione verso il database LanleRix -----
                Connessione.Open()
            Catch eccezzione As Exception
                ErroreDurante = True
                MessaggioErrore = eccezzione.Message
            End Try

            ' ----- Composizione della query che verifica l esistenze del Piano -----
            Query = "Select SIDPiano"
            ' A floor is identified by organisation, area, site, building and description
            ' together. These are the same values later passed to SPPianoCreaOModifica, which
            ' is what lets the repeated query find the row just created.
            Query &= " from Piani"
            Query &= " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Query &= "   and SIDArea = '" & Area.ToString & "'"
            Query &= "   and SIDSito = '" & Sito.ToString & "'"
            Query &= "   and SIDBuilding = '" & Building.ToString & "'"
            ' Only the description goes through FormattaStringaPerQuerySQL. The Guid values
            ' are written with ToString, which yields only hexadecimal digits and hyphens.
            Query &= "   and DescrizionePiano = '" & LogiXSP_internal.FormattaStringaPerQuerySQL(NomePiano) & "'"

            ' ----- Creazione dell oggetto Command e dell oggetto Data Reader -----
            Comando = New SqlCommand(Query, Connessione)
            ' Failures are recorded in ErroreDurante and MessaggioErrore instead of
            ' propagating to the caller.
            If ErroreDurante = False Then
                Try
                    Lettore = Comando.ExecuteReader
                Catch eccezzione As Exception
                    ErroreDurante = True
                    MessaggioErrore = eccezzione.Message
                End Try
            End If

            ' ----- Verifica della presa in carico della Query -----
            If Not ErroreDurante Then
                With Lettore
                    ' HasRows followed by a single Read takes the first row only. The query
                    ' has no ORDER BY, so when several floors share the same key, which SID
                    ' comes back is up to the server. GetGuid(0) expects SIDPiano to be a
                    ' non-null uniqueidentifier.
                    If .HasRows Then
                        ' ----- Lettura del Piano con area uguale -----
                        .Read()
                        ' ----- Estrazione del SIDPiano -----
                        Piano = .GetGuid(0)
                        Risultato = True
                    End If
                    ' The reader must be closed before the same connection runs another
                    ' command. The lookup after the create call reuses Connessione, and
                    ' ADO.NET refuses a second reader on a connection that still has one open
                    ' unless multiple active result sets are enabled.
                    .Close()
                End With

                ' No matching floor was found. The path being created is logged as an info
                ' line before the create call, so the log shows the attempt even when the
                ' create fails.
                If Not Risultato Then
                    ' ----- Composizione del messaggio da loggare -----
                    MessaggioRigaCorrente = My.Resources.Resources.Creazione_piano & " " & NomeOrganizzazione & "\" & NomeArea & "\" & NomeSito & "\" & NomeBuilding & "\" & NomePiano & "."
                    ' ----- Scrittura sul file di Log -----
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MessaggioRigaCorrente)
                    ' ----- Creazione o modifica del Piano -----
                    LogiXSP_internal.SPPianoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Area, Sito, Building, ModuloInizio.GUID_NULLO, NomePiano)
                    ' The create call passes GUID_NULLO as the id and gives no new SID back
                    ' here. On success the id is read back by running the same lookup again.
                    If LogiXSP_internal.ErroreProcedura Then
                        ' The grid is resized before the modal box appears. MsgBox blocks
                        ' until the user closes it, so the error line reaches the log only
                        ' afterwards.
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                        ' Processes pending window messages so the form repaints after the box
                        ' closes and before the caller goes on.
                        Application.DoEvents()
                        ' ----- Composizione del messaggio da loggare -----
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        ' ----- Ri - creazione dell oggetto Command e dell oggetto Data Reader -----
                        Comando = New SqlCommand(Query, Connessione)
                        ' Same Query text as the first lookup, now expected to find the floor
                        ' just created.
                        Try
                            Lettore = Comando.ExecuteReader
                        Catch eccezzione As Exception
                            ErroreDurante = True
                            MessaggioErrore = eccezzione.Message
                        End Try
                        ' ----- Verifica della presa in carico della Query -----
                        If Not ErroreDurante Then
                            With Lettore
                                ' If the create reported no error but the row still cannot be
                                ' found, this is handled as a read failure on the Piani table
                                ' and Risultato stays False.
                                If .HasRows Then
                                    ' ----- Lettura del Piano -----
                                    .Read()
                                    ' ----- Estrazione del SIDPiano -----
                                    Piano = .GetGuid(0)
                                    Risultato = True
                                Else
                                    ' ----- Composizione del messaggio da loggare -----
                                    MessaggioRigaCorrente = My.Resources.Resources.Impossibile_proseguire & ". " & My.Resources.Resources.Errore_durante_la_lettura_della_tabella & " Piani"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(MessaggioRigaCorrente, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                    Application.DoEvents()
                                    ' ----- Scrittura sul file di Log -----
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioRigaCorrente)
                                End If
                                .Close()
                            End With
                        Else
                            ' ----- Composizione del messaggio da loggare -----
                            MessaggioRigaCorrente = MessaggioErrore
                            ' Here the create reported success but the lookup after it threw.
                            ' The floor was created, yet the method returns False and Piano is
                            ' unchanged.
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(MessaggioRigaCorrente, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                            Application.DoEvents()
                            ' ----- Scrittura sul file di Log -----
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioRigaCorrente)
                        End If
                    End If
                End If
            Else
                ' ----- Composizione del messaggio da loggare -----
                MessaggioRigaCorrente = MessaggioErrore
                ' Reached when opening the connection or the first lookup failed. Nothing has
                ' been created on this path.
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(MessaggioRigaCorrente, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                Application.DoEvents()
                ' ----- Scrittura sul file di Log -----
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioRigaCorrente)
            End If
            Connessione.Dispose()
        End If

        ' True only when Piano holds a SID found or just created, or GUID_SISTEMA from the
        ' Area check.
        Return Risultato

    End Function
#End Region

#Region " CreaAggiornaRoom "
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Crea o Aggiorna un Room a seconda se questo sia già presente o meno a DB
    ''' </summary>
    ''' <param name="RigaCorrente"></param>
    ''' <param name="NomeAreaScarico"></param>
    ''' <param name="Organizzazione"></param>
    ''' <param name="NomeOrganizzazione"></param>
    ''' <param name="Area"></param>
    ''' <param name="NomeArea"></param>
    ''' <param name="Sito"></param>
    ''' <param name="NomeSito"></param>
    ''' <param name="Building"></param>
    ''' <param name="NomeBuilding"></param>
    ''' <param name="Piano"></param>
    ''' <param name="NomePiano"></param>
    ''' <param name="Room"></param>
    ''' <param name="NomeRoom"></param>
    ''' <returns>Esito della creazione o Aggiornamento del Room</returns>
    ''' --------------------------------------------------------------------------------
    Public Function CreaAggiornaRoom(ByVal RigaCorrente As Integer, ByVal NomeAreaScarico As String, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByVal Area As Guid, ByVal NomeArea As String, ByVal Sito As Guid, ByVal NomeSito As String, ByVal Building As Guid, ByVal NomeBuilding As String, ByVal Piano As Guid, ByVal NomePiano As String, ByRef Room As Guid, ByVal NomeRoom As String) As Boolean

        ' Same contract as CreaAggiornaPiano: False on any failure, with Room left as the
        ' caller passed it.
        Dim Risultato As Boolean = False

        ' ----- Dichiarazione Variabili -----
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim ErroreDurante As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim Query As String = ""
        Dim MessaggioRigaCorrente As String = ""

        ' ----- Verifica dell esistenza del area -----
        If Area = ModuloInizio.GUID_SISTEMA Then
            ' The test is on Area, as for the floor. With an Area of GUID_SISTEMA the room
            ' becomes GUID_SISTEMA without a query, whatever Piano and NomeRoom hold.
            Room = ModuloInizio.GUID_SISTEMA
            Risultato = True
        Else

            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ' ----- Apertura connessione verso il database LanleRix -----
                Connessione.Open()
            Catch eccezzione As Exception
                ErroreDurante = True
                MessaggioErrore = eccezzione.Message
            End Try

            ' ----- Composizione della query che verifica l esistenze del Room -----
            Query = "Select SIDRoom"
            ' A room is identified by organisation, area, site, building, floor and
            ' description. The same six values go to SPRoomCreaOModifica, so the second lookup
            ' matches what was created.
            Query &= " from Rooms"
            Query &= " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Query &= "   and SIDArea = '" & Area.ToString & "'"
            Query &= "   and SIDSito = '" & Sito.ToString & "'"
            Query &= "   and SIDBuilding = '" & Building.ToString & "'"
            Query &= "   and SIDPiano = '" & Piano.ToString & "'"
            Query &= "   and DescrizioneRoom = '" & LogiXSP_internal.FormattaStringaPerQuerySQL(NomeRoom) & "'"

            ' ----- Creazione dell oggetto Command e dell oggetto Data Reader -----
            Comando = New SqlCommand(Query, Connessione)
            If ErroreDurante = False Then
                Try
                    Lettore = Comando.ExecuteReader
                Catch eccezzione As Exception
                    ErroreDurante = True
                    MessaggioErrore = eccezzione.Message
                End Try
            End If

            ' ----- Verifica della presa in carico della Query -----
            If Not ErroreDurante Then
                With Lettore
                    ' First row only. With no ORDER BY, duplicates on this key give a
                    ' server-chosen SID.
                    If .HasRows Then
                        ' ----- Lettura del Room con area uguale -----
                        .Read()
                        ' ----- Estrazione del SIDRoom -----
                        Room = .GetGuid(0)
                        Risultato = True
                    End If
                    ' Closed here because the lookup after creation reuses Connessione.
                    .Close()
                End With

                ' The info line is written before the create call, whether or not the create
                ' succeeds.
                If Not Risultato Then
                    ' ----- Composizione del messaggio da loggare -----
                    MessaggioRigaCorrente = My.Resources.Resources.Creazione_room & " " & NomeOrganizzazione & "\" & NomeArea & "\" & NomeSito & "\" & NomeBuilding & "\" & NomePiano & "\" & NomeRoom & "."
                    ' ----- Scrittura sul file di Log -----
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MessaggioRigaCorrente)

                    ' ----- Creazione o modifica del Room -----
                    LogiXSP_internal.SPRoomCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Area, Sito, Building, Piano, ModuloInizio.GUID_NULLO, NomeRoom)
                    ' SPRoomCreaOModifica gets GUID_NULLO as the id and returns no SID here.
                    ' On success the room is found by repeating the lookup.
                    If LogiXSP_internal.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                        Application.DoEvents()
                        ' ----- Composizione del messaggio da loggare -----
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        ' ----- Ri - creazione dell oggetto Command e dell oggetto Data Reader -----
                        Comando = New SqlCommand(Query, Connessione)
                        Try
                            Lettore = Comando.ExecuteReader
                        Catch eccezzione As Exception
                            ErroreDurante = True
                            MessaggioErrore = eccezzione.Message
                        End Try
                        ' ----- Verifica della presa in carico della Query -----
                        If Not ErroreDurante Then
                            With Lettore
                                ' Create reported success but no row was found. This is
                                ' treated as a read failure on Rooms and Risultato stays
                                ' False.
                                If .HasRows Then
                                    ' ----- Lettura del Room -----
                                    .Read()
                                    ' ----- Estrazione del SIDRoom -----
                                    Room = .GetGuid(0)
                                    Risultato = True
                                Else
                                    ' ----- Composizione del messaggio da loggare -----
                                    MessaggioRigaCorrente = My.Resources.Resources.Impossibile_proseguire & ". " & My.Resources.Resources.Errore_durante_la_lettura_della_tabella & " Rooms"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(MessaggioRigaCorrente, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                    Application.DoEvents()
                                    ' ----- Scrittura sul file di Log -----
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioRigaCorrente)
                                End If
                                .Close()
                            End With
                        Else
                            ' ----- Composizione del messaggio da loggare -----
                            MessaggioRigaCorrente = MessaggioErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(MessaggioRigaCorrente, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                            Application.DoEvents()
                            ' ----- Scrittura sul file di Log -----
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioRigaCorrente)
                        End If
                    End If
                End If
            Else
                ' ----- Composizione del messaggio da loggare -----
                MessaggioRigaCorrente = MessaggioErrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(MessaggioRigaCorrente, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                Application.DoEvents()
                ' ----- Scrittura sul file di Log -----
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioRigaCorrente)
            End If
            Connessione.Dispose()
        End If

        Return Risultato

    End Function
#End Region

#Region " CreaAggiornaCentroCosto "
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Crea o Aggiorna un Costo a seconda se questo sia già presente o meno a DB
    ''' </summary>
    ''' <param name="RigaCorrente"></param>
    ''' <param name="Organizzazione"></param>
    ''' <param name="NomeOrganizzazione"></param>
    ''' <param name="Costo"></param>
    ''' <param name="NomeCosto"></param>
    ''' <returns>Esito della creazione o Aggiornamento del Costo</returns>
    ''' --------------------------------------------------------------------------------
    Public Function CreaAggiornaCentroCosto(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByRef Costo As Guid, ByVal NomeCosto As String) As Boolean

        ' Same contract: False on any failure, with Costo left as the caller passed it.
        Dim Risultato As Boolean = False

        ' ----- Dichiarazione Variabili -----
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim ErroreDurante As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim Query As String = ""
        Dim MessaggioRigaCorrente As String = ""

        ' A blank or whitespace-only NomeCosto means no cost centre. Trim of Nothing gives an
        ' empty string, so a missing name counts as blank too. Costo becomes GUID_SISTEMA,
        ' which CreaAggiornaCentroSubCosto and CreaAggiornaCentroSubSubCosto test to skip
        ' their own lookups.
        If Trim(NomeCosto) = "" Then
            Costo = ModuloInizio.GUID_SISTEMA
            Risultato = True
        Else

            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ' ----- Apertura connessione verso il database LanleRix -----
                Connessione.Open()
            Catch eccezzione As Exception
                ErroreDurante = True
                MessaggioErrore = eccezzione.Message
            End Try

            ' ----- Composizione della query che verifica l esistenze del Costo -----
            Query = "Select SIDCentroCosto"
            ' Cost centres are identified by organisation and description only, with no parent
            ' above them.
            Query &= " from CentriCosto"
            Query &= " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Query &= "   and DescrizioneCentroCosto = '" & LogiXSP_internal.FormattaStringaPerQuerySQL(NomeCosto) & "'"

            ' ----- Creazione dell oggetto Command e dell oggetto Data Reader -----
            Comando = New SqlCommand(Query, Connessione)
            If ErroreDurante = False Then
                Try
                    Lettore = Comando.ExecuteReader
                Catch eccezzione As Exception
                    ErroreDurante = True
                    MessaggioErrore = eccezzione.Message
                End Try
            End If

            ' ----- Verifica della presa in carico della Query -----
            If Not ErroreDurante Then
                With Lettore
                    ' First row only, with no ORDER BY.
                    If .HasRows Then
                        ' ----- Lettura del Costo con area uguale -----
                        .Read()
                        ' ----- Estrazione del SIDCosto -----
                        Costo = .GetGuid(0)
                        Risultato = True
                    End If
                    ' Closed here because the lookup after creation reuses Connessione.
                    .Close()
                End With

                If Not Risultato Then
                    ' ----- Composizione del messaggio da loggare -----
                    MessaggioRigaCorrente = My.Resources.Resources.Creazione_centro_di_costo & " " & NomeOrganizzazione & "\" & NomeCosto & "."
                    ' ----- Scrittura sul file di Log -----
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MessaggioRigaCorrente)
                    ' Databases below 3.5.0 use SPCostoCreaOModifica, while 3.5.0 and later
                    ' use SPCentroCostoCreaOModifica with the extra arguments. System.Version
                    ' ranks an unset part below zero. So 3.4.9, and a version built as 3.5
                    ' with no build part, both take the older call, while 3.5.0 and 3.5.1 take
                    ' the newer one.
                    If VersioneDataBase_internal < New Version(3, 5, 0) Then
                        ' ----- Creazione o modifica del Costo -----
                        LogiXSP_internal.SPCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, Organizzazione, ModuloInizio.GUID_NULLO, NomeCosto)
                    Else
                        ' ----- Creazione o modifica del Costo -----
                        LogiXSP_internal.SPCentroCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, ModuloInizio.GUID_NULLO, NomeCosto, False)
                    End If
                    ' Both calls report through ErroreProcedura, so one check covers either
                    ' branch.
                    If LogiXSP_internal.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                        Application.DoEvents()
                        ' ----- Composizione del messaggio da loggare -----
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        ' ----- Ri - creazione dell oggetto Command e dell oggetto Data Reader -----
                        Comando = New SqlCommand(Query, Connessione)
                        Try
                            Lettore = Comando.ExecuteReader
                        Catch eccezzione As Exception
                            ErroreDurante = True
                            MessaggioErrore = eccezzione.Message
                        End Try
                        ' ----- Verifica della presa in carico della Query -----
                        If Not ErroreDurante Then
                            With Lettore
                                ' Create reported success but the lookup came back empty. This
                                ' is handled as a read failure on CentriCosto.
                                If .HasRows Then
                                    ' ----- Lettura del Costo -----
                                    .Read()
                                    ' ----- Estrazione del SIDCentroCosto -----
                                    Costo = .GetGuid(0)
                                    Risultato = True
                                Else
                                    ' ----- Composizione del messaggio da loggare -----
                                    MessaggioRigaCorrente = My.Resources.Resources.Impossibile_proseguire & ". " & My.Resources.Resources.Errore_durante_la_lettura_della_tabella & " CentriCosto"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(MessaggioRigaCorrente, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                    Application.DoEvents()
                                    ' ----- Scrittura sul file di Log -----
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioRigaCorrente)
                                End If
                                .Close()
                            End With
                        Else
                            ' ----- Composizione del messaggio da loggare -----
                            MessaggioRigaCorrente = MessaggioErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(MessaggioRigaCorrente, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                            Application.DoEvents()
                            ' ----- Scrittura sul file di Log -----
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioRigaCorrente)
                        End If
                    End If
                End If
            Else
                ' ----- Composizione del messaggio da loggare -----
                MessaggioRigaCorrente = MessaggioErrore
                ' Reached when opening the connection or the first lookup failed. No cost
                ' centre has been created on this path.
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(MessaggioRigaCorrente, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                Application.DoEvents()
                ' ----- Scrittura sul file di Log -----
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioRigaCorrente)
            End If
            Connessione.Dispose()
        End If

        Return Risultato

    End Function
#End Region

#Region " CreaAggiornaCentroSubCosto "
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Crea o Aggiorna un SubCosto a seconda se questo sia già presente o meno a DB
    ''' </summary>
    ''' <param name="RigaCorrente"></param>
    ''' <param name="Organizzazione"></param>
    ''' <param name="NomeOrganizzazione"></param>
    ''' <param name="Costo"></param>
    ''' <param name="NomeCosto"></param>
    ''' <param name="SubCosto"></param>
    ''' <param name="NomeSubcosto"></param>
    ''' <returns>Esito della creazione o Aggiornamento del SubCosto</returns>
    ''' --------------------------------------------------------------------------------
    Public Function CreaAggiornaCentroSubCosto(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByVal Costo As Guid, ByVal NomeCosto As String, ByRef SubCosto As Guid, ByVal NomeSubcosto As String) As Boolean

        ' Same contract: False on any failure, with SubCosto left as the caller passed it.
        Dim Risultato As Boolean = False

        ' ----- Dichiarazione Variabili -----
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim ErroreDurante As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim Query As String = ""
        Dim MessaggioRigaCorrente As String = ""

        ' A Costo of GUID_SISTEMA, set when the cost centre name is blank, makes the sub cost
        ' centre GUID_SISTEMA too. This happens with no query, whatever NomeSubcosto holds. A
        ' blank NomeSubcosto under a real Costo gets no special handling and is looked up and
        ' created as given.
        If Costo = ModuloInizio.GUID_SISTEMA Then
            SubCosto = ModuloInizio.GUID_SISTEMA
            Risultato = True
        Else
            ' ----- Verifica dell esistenza del Costo -----

            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ' ----- Apertura connessione verso il database LanleRix -----
                Connessione.Open()
            Catch eccezzione As Exception
                ErroreDurante = True
                MessaggioErrore = eccezzione.Message
            End Try

            ' ----- Composizione della query che verifica l esistenze del SubCosto -----
            Query = "Select SIDCentroSubCosto"
            ' A sub cost centre is identified by organisation, parent cost centre and
            ' description. The same values go to the create call.
            Query &= " from CentriSubCosto"
            Query &= " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Query &= "   and SIDCentroCosto = '" & Costo.ToString & "'"
            Query &= "   and DescrizioneCentroSubCosto = '" & LogiXSP_internal.FormattaStringaPerQuerySQL(NomeSubcosto) & "'"

            ' ----- Creazione dell oggetto Command e dell oggetto Data Reader -----
            Comando = New SqlCommand(Query, Connessione)
            If ErroreDurante = False Then
                Try
                    Lettore = Comando.ExecuteReader
                Catch eccezzione As Exception
                    ErroreDurante = True
                    MessaggioErrore = eccezzione.Message
                End Try
            End If

            ' ----- Verifica della presa in carico della Query -----
            If Not ErroreDurante Then
                With Lettore
                    If .HasRows Then
                        ' ----- Lettura del SubCosto con area uguale -----
                        .Read()
                        ' ----- Estrazione del SIDSubCosto -----
                        SubCosto = .GetGuid(0)
                        Risultato = True
                    End If
                    ' Closed here because the lookup after creation reuses Connessione.
                    .Close()
                End With

                If Not Risultato Then
                    ' ----- Composizione del messaggio da loggare -----
                    MessaggioRigaCorrente = My.Resources.Resources.Creazione_centro_di_sub_costo & " " & NomeOrganizzazione & "\" & NomeCosto & "\" & NomeSubcosto & "."
                    ' ----- Scrittura sul file di Log -----
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MessaggioRigaCorrente)
                    ' Same version split as the cost centre. Below 3.5.0
                    ' SPSubCostoCreaOModifica is used, otherwise
                    ' SPCentroSubCostoCreaOModifica.
                    If VersioneDataBase_internal < New Version(3, 5, 0) Then
                        ' ----- Creazione o modifica del SubCosto -----
                        LogiXSP_internal.SPSubCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, Organizzazione, Costo, ModuloInizio.GUID_NULLO, NomeSubcosto)
                    Else
                        ' ----- Creazione o modifica del SubCosto -----
                        LogiXSP_internal.SPCentroSubCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Costo, ModuloInizio.GUID_NULLO, NomeSubcosto, False)
                    End If
                    If LogiXSP_internal.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                        Application.DoEvents()
                        ' ----- Composizione del messaggio da loggare -----
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        ' ----- Ri - creazione dell oggetto Command e dell oggetto Data Reader -----
                        Comando = New SqlCommand(Query, Connessione)
                        Try
                            Lettore = Comando.ExecuteReader
                        Catch eccezzione As Exception
                            ErroreDurante = True
                            MessaggioErrore = eccezzione.Message
                        End Try
                        ' ----- Verifica della presa in carico della Query -----
                        If Not ErroreDurante Then
                            With Lettore
                                ' Create reported success but no row was found. This is
                                ' handled as a read failure on CentriSubCosto.
                                If .HasRows Then
                                    ' ----- Lettura del SubCosto -----
                                    .Read()
                                    ' ----- Estrazione del SIDCentroSubCosto -----
                                    SubCosto = .GetGuid(0)
                                    Risultato = True
                                Else
                                    ' ----- Composizione del messaggio da loggare -----
                                    MessaggioRigaCorrente = My.Resources.Resources.Impossibile_proseguire & ". " & My.Resources.Resources.Errore_durante_la_lettura_della_tabella & " CentriSubCosto"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(MessaggioRigaCorrente, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                    Application.DoEvents()
                                    ' ----- Scrittura sul file di Log -----
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioRigaCorrente)
                                End If
                                .Close()
                            End With
                        Else
                            ' ----- Composizione del messaggio da loggare -----
                            MessaggioRigaCorrente = MessaggioErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(MessaggioRigaCorrente, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                            Application.DoEvents()
                            ' ----- Scrittura sul file di Log -----
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioRigaCorrente)
                        End If
                    End If
                End If
            Else
                ' ----- Composizione del messaggio da loggare -----
                MessaggioRigaCorrente = MessaggioErrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(MessaggioRigaCorrente, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                Application.DoEvents()
                ' ----- Scrittura sul file di Log -----
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioRigaCorrente)
            End If
            Connessione.Dispose()
        End If

        Return Risultato

    End Function
#End Region

#Region " CreaAggiornaCentroSubSubCosto "
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Crea o Aggiorna un SubSubCosto a seconda se questo sia già presente o meno a DB
    ''' </summary>
    ''' <param name="RigaCorrente"></param>
    ''' <param name="Organizzazione"></param>
    ''' <param name="NomeOrganizzazione"></param>
    ''' <param name="Costo"></param>
    ''' <param name="NomeCosto"></param>
    ''' <param name="SubCosto"></param>
    ''' <param name="NomeSubcosto"></param>
    ''' <param name="SubSubCosto"></param>
    ''' <param name="NomeSubSubCosto"></param>
    ''' <returns>Esito della creazione o Aggiornamento del SubSubCosto</returns>
    ''' --------------------------------------------------------------------------------
    Public Function CreaAggiornaCentroSubSubCosto(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByVal Costo As Guid, ByVal NomeCosto As String, ByVal SubCosto As Guid, ByVal NomeSubcosto As String, ByRef SubSubCosto As Guid, ByVal NomeSubSubCosto As String) As Boolean

        ' Same contract: False on any failure, with SubSubCosto left as the caller passed it.
        Dim Risultato As Boolean = False

        ' ----- Dichiarazione Variabili -----
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim ErroreDurante As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim Query As String = ""
        Dim MessaggioRigaCorrente As String = ""

        ' Only Costo is tested here. When it is GUID_SISTEMA the result is GUID_SISTEMA
        ' without a query.
        If Costo = ModuloInizio.GUID_SISTEMA Then
            SubSubCosto = ModuloInizio.GUID_SISTEMA
            Risultato = True
        Else
            ' ----- Verifica dell esistenza del SubSubCosto -----

            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ' ----- Apertura connessione verso il database LanleRix -----
                Connessione.Open()
            Catch eccezzione As Exception
                ErroreDurante = True
                MessaggioErrore = eccezzione.Message
            End Try

            ' ----- Composizione della query che verifica l esistenze del SubSubCosto -----
            Query = "Select SIDCentroSubSubCosto"
            ' Identified by organisation, cost centre, sub cost centre and description. The
            ' same four values go to the create call, so the repeated lookup finds the new
            ' row.
            Query &= " from CentriSubSubCosto"
            Query &= " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Query &= "   and SIDCentroCosto = '" & Costo.ToString & "'"
            Query &= "   and SIDCentroSubCosto = '" & SubCosto.ToString & "'"
            Query &= "   and DescrizioneCentroSubSubCosto = '" & LogiXSP_internal.FormattaStringaPerQuerySQL(NomeSubSubCosto) & "'"

            ' ----- Creazione dell oggetto Command e dell oggetto Data Reader -----
            Comando = New SqlCommand(Query, Connessione)
            If ErroreDurante = False Then
                Try
                    Lettore = Comando.ExecuteReader
                Catch eccezzione As Exception
                    ErroreDurante = True
                    MessaggioErrore = eccezzione.Message
                End Try
            End If

            ' ----- Verifica della presa in carico della Query -----
            If Not ErroreDurante Then
                With Lettore
                    If .HasRows Then
                        ' ----- Lettura del SubSubCosto con area uguale -----
                        .Read()
                        ' ----- Estrazione del SID SubSubCosto -----
                        SubSubCosto = .GetGuid(0)
                        Risultato = True
                    End If
                    ' Closed here because the lookup after creation reuses Connessione.
                    .Close()
                End With

                If Not Risultato Then
                    ' ----- Composizione del messaggio da loggare -----
                    MessaggioRigaCorrente = My.Resources.Resources.Creazione_centro_di_sub_sub_costo & " " & NomeOrganizzazione & "\" & NomeCosto & "\" & NomeSubcosto & "\" & NomeSubSubCosto & "."
                    ' ----- Scrittura sul file di Log -----
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MessaggioRigaCorrente)
                    ' Same version split: below 3.5.0 the older procedure is used, otherwise
                    ' the newer one.
                    If VersioneDataBase_internal < New Version(3, 5, 0) Then
                        ' ----- Creazione o modifica del SubSubCosto -----
                        LogiXSP_internal.SPSubSubCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, Organizzazione, Costo, SubCosto, ModuloInizio.GUID_NULLO, NomeSubSubCosto)
                    Else
                        ' ----- Creazione o modifica del SubSubCosto -----
                        LogiXSP_internal.SPCentroSubSubCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Costo, SubCosto, ModuloInizio.GUID_NULLO, NomeSubSubCosto, False)
                    End If
                    If LogiXSP_internal.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                        Application.DoEvents()
                        ' ----- Composizione del messaggio da loggare -----
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        ' ----- Ri - creazione dell oggetto Command e dell oggetto Data Reader -----
                        Comando = New SqlCommand(Query, Connessione)
                        Try
                            Lettore = Comando.ExecuteReader
                        Catch eccezzione As Exception
                            ErroreDurante = True
                            MessaggioErrore = eccezzione.Message
                        End Try
                        ' ----- Verifica della presa in carico della Query -----
                        If Not ErroreDurante Then
                            With Lettore
                                ' Create reported success but no row was found. This is
                                ' handled as a read failure on CentriSubSubCosto.
                                If .HasRows Then
                                    ' ----- Lettura del SubSubCosto -----
                                    .Read()
                                    ' ----- Estrazione del SIDSubSubCosto -----
                                    SubSubCosto = .GetGuid(0)
                                    Risultato = True
                                Else
                                    ' ----- Composizione del messaggio da loggare -----
                                    MessaggioRigaCorrente = My.Resources.Resources.Impossibile_proseguire & ". " & My.Resources.Resources.Errore_durante_la_lettura_della_tabella & " CentriSubSubCosto"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(MessaggioRigaCorrente, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                    Application.DoEvents()
                                    ' ----- Scrittura sul file di Log -----
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioRigaCorrente)
                                End If
                                .Close()
                            End With
                        Else
                            ' ----- Composizione del messaggio da loggare -----
                            MessaggioRigaCorrente = MessaggioErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(MessaggioRigaCorrente, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                            Application.DoEvents()
                            ' ----- Scrittura sul file di Log -----
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioRigaCorrente)
                        End If
                    End If
                End If
            Else
                ' ----- Composizione del messaggio da loggare -----
                MessaggioRigaCorrente = MessaggioErrore
                ' Reached when opening the connection or the first lookup failed. Nothing has
                ' been created on this path.
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(MessaggioRigaCorrente, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                Application.DoEvents()
                ' ----- Scrittura sul file di Log -----
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioRigaCorrente)
            End If
            Connessione.Dispose()
        End If

        Return Risultato

    End Function
#End Region

#End Region

#End Region

End Class
#End Region
