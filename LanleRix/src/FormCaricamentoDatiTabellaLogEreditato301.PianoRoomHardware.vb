' Each function resolves a named location or hardware record to its identifier in the database,
' creating the record when it is missing, and returns the identifier through its ByRef Guid
' parameter. Every function follows the same path: open a connection, select the record by its
' parent identifiers and its name, and take the first match. If nothing matches, it logs an info
' row, calls the stored-procedure create-or-modify method, then re-runs the same select to fetch
' the new identifier. A failure at any step is shown in a message box, logged for RigaCorrente
' through ScriviRigaLog, and makes the function return False. Parent identifiers come in as
' parameters, so a floor's Guid must be resolved before its rooms, and a hardware type's Guid
' before its makers and models.
Partial Public Class FormCaricamentoDatiTabellaLogEreditato301
    Inherits FormMDIChildGenerico

    ''' <summary>
    ''' Returns True and sets Piano when a floor matching the organization, area, site, building and
    ''' name already exists or has just been created. On every False path Piano is left as the
    ''' caller passed it.
    ''' </summary>
    Public Function CreaAggiornaPiano(ByVal RigaCorrente As Integer, ByVal NomeAreaScarico As String, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByVal Area As Guid, ByVal NomeArea As String, ByVal Sito As Guid, ByVal NomeSito As String, ByVal Building As Guid, ByVal NomeBuilding As String, ByRef Piano As Guid, ByVal NomePiano As String) As Boolean
        ' Rit is both the return value and the "row found" flag. Its value after the first read
        ' decides whether the creation branch runs.
        Dim Rit As Boolean = False
        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim Query As SqlClient.SqlCommand
        Dim QueryReader As SqlClient.SqlDataReader = Nothing
        Dim ErroreQuery As Boolean = False
        Dim ErroreQueryDescrizione As String = ""
        Dim StringaQuery As String = ""
        Dim Messaggio As String = ""
        ' SPLocal supplies the connection string, the escaping of names placed in the query, and
        ' the create-or-modify procedures. Those procedures report failure through ErroreProcedura
        ' and DescrizioneErrore rather than by throwing, which is why every call is followed by a
        ' flag check.
        Dim SPLocal As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        'Verifico se l'area sia Sistema. Accade quando inserisco piani e budilding orfani, il cui sid e' stato
        'notato da Log24
        If Area = ModuloInizio.GUID_SISTEMA Then
            ' The sentinel is returned before any connection object is created, so the final Close
            ' is never reached on this path.
            Piano = ModuloInizio.GUID_SISTEMA
            Return True
        End If

        ConnessioneDB = New SqlClient.SqlConnection(SPLocal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' A failure here is only recorded and does not stop the method. The ExecuteReader below
        ' is then skipped, and its error path reports the problem.
        Try
            ConnessioneDB.Open()
        Catch Errore As Exception
            ErroreQuery = True
            ErroreQueryDescrizione = Errore.Message
        End Try

        ' The name is matched only together with all four parent identifiers, so "Piano 1" under
        ' two different buildings gives two separate rows. Each Guid is written with ToString in
        ' its hyphenated form inside quotes. The name goes through FormattaStringaPerQuerySQL
        ' before it is wrapped in single quotes.
        StringaQuery = "Select SIDPiano"
        StringaQuery += " from Piani"
        StringaQuery += " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        StringaQuery += "   and SIDArea = '" & Area.ToString & "'"
        StringaQuery += "   and SIDSito = '" & Sito.ToString & "'"
        StringaQuery += "   and SIDBuilding = '" & Building.ToString & "'"
        StringaQuery += "   and DescrizionePiano = '" & SPLocal.FormattaStringaPerQuerySQL(NomePiano) & "'"

        ' The command is built even when Open failed. ExecuteReader runs only when ErroreQuery is
        ' still False, so a failed open goes straight to the error branch at the bottom.
        Query = New SqlClient.SqlCommand(StringaQuery, ConnessioneDB)
        If ErroreQuery = False Then
            Try
                QueryReader = Query.ExecuteReader
            Catch Errore As Exception
                ErroreQuery = True
                ErroreQueryDescrizione = Errore.Message
            End Try
        End If
        If Not ErroreQuery Then
            With QueryReader
                ' Only the first row is read. The select has no ORDER BY, so if duplicates share
                ' the same keys and name, which identifier comes back is not fixed.
                If .HasRows Then
                    .Read()
                    Piano = .GetGuid(0)
                    Rit = True
                End If
                ' The reader must be closed before the second ExecuteReader on the same
                ' connection. A SqlConnection without multiple active result sets accepts only one
                ' open reader at a time.
                .Close()
            End With

            ' At this point the select succeeded but returned no row, so the floor has to be
            ' created.
            If Not Rit Then
                Messaggio = My.Resources.Creazione_piano
                Messaggio = Messaggio & " " & NomeOrganizzazione & "\" & NomeArea & "\" & NomeSito & "\" & NomeBuilding & "\" & NomePiano & "."
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Messaggio)
                ' The procedure receives GUID_NULLO in place of a floor identifier and hands no
                ' new identifier back here. For that reason the new floor's Guid is fetched
                ' afterwards by re-running StringaQuery.
                SPLocal.SPPianoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Area, Sito, Building, ModuloInizio.GUID_NULLO, NomePiano)
                ' A procedure failure leaves Rit False and Piano unchanged, and the same
                ' connection is still closed at the end.
                If SPLocal.ErroreProcedura Then
                    ' Columns are resized before the modal message box, and DoEvents after it lets
                    ' the form repaint before the error row is written to the log. The same
                    ' sequence repeats in every error branch of this class.
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(SPLocal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SPLocal.DescrizioneErrore)
                Else
                    ' A fresh command with the identical text looks up the row just inserted. A
                    ' match is expected because the procedure was given the same keys and name.
                    Query = New SqlClient.SqlCommand(StringaQuery, ConnessioneDB)
                    Try
                        QueryReader = Query.ExecuteReader
                    Catch Errore As Exception
                        ErroreQuery = True
                        ErroreQueryDescrizione = Errore.Message
                    End Try
                    If Not ErroreQuery Then
                        With QueryReader
                            If .HasRows Then
                                .Read()
                                Piano = .GetGuid(0)
                                Rit = True
                            Else
                                ' If the row is still missing after a creation that reported no
                                ' error, this is treated as a read error on the Piani table, and
                                ' the function returns False.
                                Messaggio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Piani"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                            End If
                            .Close()
                        End With
                    Else
                        Messaggio = ErroreQueryDescrizione
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                    End If
                End If
            End If
        Else
            ' Reached when either Open or the first ExecuteReader failed. The message is the
            ' caught exception's own text.
            Messaggio = ErroreQueryDescrizione
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
        End If

        ' Close runs on every path except the early sentinel return, including when Open failed.
        ' Calling Close on a connection that never opened raises no error.
        ConnessioneDB.Close()
        Return Rit

    End Function

    ''' <summary>
    ''' Same lookup-or-create flow as CreaAggiornaPiano, one level deeper. A room is identified by
    ''' organization, area, site, building, floor and name, and its identifier comes back in Room.
    ''' </summary>
    Public Function CreaAggiornaRoom(ByVal RigaCorrente As Integer, ByVal NomeAreaScarico As String, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByVal Area As Guid, ByVal NomeArea As String, ByVal Sito As Guid, ByVal NomeSito As String, ByVal Building As Guid, ByVal NomeBuilding As String, ByVal Piano As Guid, ByVal NomePiano As String, ByRef Room As Guid, ByVal NomeRoom As String) As Boolean
        Dim Rit As Boolean = False
        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim Query As SqlClient.SqlCommand
        Dim QueryReader As SqlClient.SqlDataReader = Nothing
        Dim ErroreQuery As Boolean = False
        Dim ErroreQueryDescrizione As String = ""
        Dim StringaQuery As String = ""
        Dim Messaggio As String = ""
        Dim SPLocal As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        'Verifico se l'area sia Sistema. Accade quando inserisco piani e budilding orfani, il cui sid e' stato
        'notato da Log24
        If Area = ModuloInizio.GUID_SISTEMA Then
            ' Only Area is tested, not Piano. A room under an area equal to GUID_SISTEMA gets the
            ' sentinel even if a real floor Guid was passed.
            Room = ModuloInizio.GUID_SISTEMA
            Return True
        End If

        ConnessioneDB = New SqlClient.SqlConnection(SPLocal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ConnessioneDB.Open()
        Catch Errore As Exception
            ErroreQuery = True
            ErroreQueryDescrizione = Errore.Message
        End Try

        ' Adding SIDPiano to the filter makes room names unique per floor. For example, "Sala A"
        ' on two floors of the same building resolves to two different identifiers.
        StringaQuery = "Select SIDRoom"
        StringaQuery += " from Rooms"
        StringaQuery += " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        StringaQuery += "   and SIDArea = '" & Area.ToString & "'"
        StringaQuery += "   and SIDSito = '" & Sito.ToString & "'"
        StringaQuery += "   and SIDBuilding = '" & Building.ToString & "'"
        StringaQuery += "   and SIDPiano = '" & Piano.ToString & "'"
        StringaQuery += "   and DescrizioneRoom = '" & SPLocal.FormattaStringaPerQuerySQL(NomeRoom) & "'"

        Query = New SqlClient.SqlCommand(StringaQuery, ConnessioneDB)
        If ErroreQuery = False Then
            Try
                QueryReader = Query.ExecuteReader
            Catch Errore As Exception
                ErroreQuery = True
                ErroreQueryDescrizione = Errore.Message
            End Try
        End If
        If Not ErroreQuery Then
            With QueryReader
                If .HasRows Then
                    .Read()
                    Room = .GetGuid(0)
                    Rit = True
                End If
                .Close()
            End With

            If Not Rit Then
                Messaggio = My.Resources.Creazione_room
                Messaggio = Messaggio & " " & NomeOrganizzazione & "\" & NomeArea & "\" & NomeSito & "\" & NomeBuilding & "\" & NomePiano & "\" & NomeRoom & "."
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Messaggio)
                ' As with floors, GUID_NULLO stands in for the room identifier, and the new Guid
                ' is read back by the query below.
                SPLocal.SPRoomCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Area, Sito, Building, Piano, ModuloInizio.GUID_NULLO, NomeRoom)
                If SPLocal.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(SPLocal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SPLocal.DescrizioneErrore)
                Else
                    Query = New SqlClient.SqlCommand(StringaQuery, ConnessioneDB)
                    Try
                        QueryReader = Query.ExecuteReader
                    Catch Errore As Exception
                        ErroreQuery = True
                        ErroreQueryDescrizione = Errore.Message
                    End Try
                    If Not ErroreQuery Then
                        With QueryReader
                            If .HasRows Then
                                .Read()
                                Room = .GetGuid(0)
                                Rit = True
                            Else
                                ' Rows still missing after creation are reported against the Rooms
                                ' table.
                                Messaggio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Rooms"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                            End If
                            .Close()
                        End With
                    Else
                        Messaggio = ErroreQueryDescrizione
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                    End If
                End If
            End If
        Else
            Messaggio = ErroreQueryDescrizione
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
        End If
        ' Closed on every path that got past the sentinel check.
        ConnessioneDB.Close()
        Return Rit

    End Function

    ''' <summary>
    ''' Resolves a hardware type by organization and name only. A newly created type gets the
    ''' default icon built from ImageListHardwareIgnoto.
    ''' </summary>
    Public Function CreaAggiornaTipoHardware(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByRef TipoHW As Guid, ByVal NomeTipoHW As String) As Boolean
        Dim Rit As Boolean = False
        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim Query As SqlClient.SqlCommand
        Dim QueryReader As SqlClient.SqlDataReader = Nothing
        Dim ErroreQuery As Boolean = False
        Dim ErroreQueryDescrizione As String = ""
        Dim StringaQuery As String = ""
        Dim Messaggio As String = ""
        Dim IconaHardware As New IO.MemoryStream
        Dim SPLocal As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' The first image of ImageListHardwareIgnoto is written into IconaHardware as a bitmap.
        ' Its bytes become the icon of any type created below. This happens before the empty-name
        ' check, so the image is saved even when the function returns early.
        ImageListHardwareIgnoto.Images(0).Save(IconaHardware, System.Drawing.Imaging.ImageFormat.Bmp)

        ' An empty name returns the GUID_SISTEMA sentinel without touching the database. Nothing
        ' also lands here, because Visual Basic string comparison treats Nothing as equal to "".
        ' For example, NomeTipoHW = "" gives TipoHW = GUID_SISTEMA. The maker and model functions
        ' then see that sentinel and also return True immediately.
        If UCase(NomeTipoHW) = "" Then
            TipoHW = ModuloInizio.GUID_SISTEMA
            Return True
        End If

        ConnessioneDB = New SqlClient.SqlConnection(SPLocal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ConnessioneDB.Open()
        Catch Errore As Exception
            ErroreQuery = True
            ErroreQueryDescrizione = Errore.Message
        End Try

        StringaQuery = "Select SIDTipoHardware"
        StringaQuery += " from TipiHardware"
        StringaQuery += " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        ' Types are keyed per organization, so the same type name in two organizations gives two
        ' rows.
        StringaQuery += "   and DescrizioneTipoHardware = '" & SPLocal.FormattaStringaPerQuerySQL(NomeTipoHW) & "'"

        Query = New SqlClient.SqlCommand(StringaQuery, ConnessioneDB)
        If ErroreQuery = False Then
            Try
                QueryReader = Query.ExecuteReader
            Catch Errore As Exception
                ErroreQuery = True
                ErroreQueryDescrizione = Errore.Message
            End Try
        End If
        If Not ErroreQuery Then
            With QueryReader
                If .HasRows Then
                    .Read()
                    TipoHW = .GetGuid(0)
                    Rit = True
                End If
                .Close()
            End With

            If Not Rit Then
                Messaggio = My.Resources.Creazione_tipo_hardware
                Messaggio = Messaggio & " " & NomeOrganizzazione & "\" & NomeTipoHW & "."
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Messaggio)
                ' The procedure receives GUID_NULLO for the type identifier and the bitmap bytes
                ' from IconaHardware.ToArray as the icon.
                SPLocal.SPTipoHardwareCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, ModuloInizio.GUID_NULLO, IconaHardware.ToArray, NomeTipoHW)
                If SPLocal.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(SPLocal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SPLocal.DescrizioneErrore)
                Else
                    Query = New SqlClient.SqlCommand(StringaQuery, ConnessioneDB)
                    Try
                        QueryReader = Query.ExecuteReader
                    Catch Errore As Exception
                        ErroreQuery = True
                        ErroreQueryDescrizione = Errore.Message
                    End Try
                    If Not ErroreQuery Then
                        With QueryReader
                            If .HasRows Then
                                .Read()
                                TipoHW = .GetGuid(0)
                                Rit = True
                            Else
                                ' Rows still missing after creation are reported against the
                                ' TipiHardware table.
                                Messaggio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " TipiHardware"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                            End If
                            .Close()
                        End With
                    Else
                        Messaggio = ErroreQueryDescrizione
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                    End If
                End If
            End If
        Else
            Messaggio = ErroreQueryDescrizione
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
        End If
        ConnessioneDB.Close()
        Return Rit

    End Function

    ''' <summary>
    ''' Resolves a hardware maker within one organization and one hardware type. The same maker name
    ''' under two types is stored as two rows.
    ''' </summary>
    Public Function CreaAggiornaProduttoreHardware(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByVal TipoHW As Guid, ByVal NomeTipoHw As String, ByRef ProduttoreHW As Guid, ByVal NomeProduttoreHW As String) As Boolean
        Dim Rit As Boolean = False
        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim Query As SqlClient.SqlCommand
        Dim QueryReader As SqlClient.SqlDataReader = Nothing
        Dim ErroreQuery As Boolean = False
        Dim ErroreQueryDescrizione As String = ""
        Dim StringaQuery As String = ""
        Dim Messaggio As String = ""
        Dim SPLocal As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' A type that resolved to GUID_SISTEMA, for instance from an empty type name, makes the
        ' maker GUID_SISTEMA too, so no lookup or creation runs.
        If TipoHW = ModuloInizio.GUID_SISTEMA Then
            ProduttoreHW = ModuloInizio.GUID_SISTEMA
            Return True
        End If

        ConnessioneDB = New SqlClient.SqlConnection(SPLocal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ConnessioneDB.Open()
        Catch Errore As Exception
            ErroreQuery = True
            ErroreQueryDescrizione = Errore.Message
        End Try

        StringaQuery = "Select SIDProduttoreHardware"
        StringaQuery += " from ProduttoriHardware"
        StringaQuery += " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        StringaQuery += "   and SIDTipoHardware = '" & TipoHW.ToString & "'"
        ' The maker name is escaped the same way as the other names. It is matched only together
        ' with the organization and the type.
        StringaQuery += "   and DescrizioneProduttore = '" & SPLocal.FormattaStringaPerQuerySQL(NomeProduttoreHW) & "'"

        Query = New SqlClient.SqlCommand(StringaQuery, ConnessioneDB)
        If ErroreQuery = False Then
            Try
                QueryReader = Query.ExecuteReader
            Catch Errore As Exception
                ErroreQuery = True
                ErroreQueryDescrizione = Errore.Message
            End Try
        End If
        If Not ErroreQuery Then
            With QueryReader
                If .HasRows Then
                    .Read()
                    ProduttoreHW = .GetGuid(0)
                    Rit = True
                End If
                .Close()
            End With

            If Not Rit Then
                Messaggio = My.Resources.Creazione_produttore_hardware
                Messaggio = Messaggio & " " & NomeOrganizzazione & "\" & NomeTipoHw & "\" & NomeProduttoreHW & "."
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Messaggio)
                ' The maker is created under the given type, with GUID_NULLO in place of its own
                ' identifier.
                SPLocal.SPProduttoreHardwareCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, TipoHW, ModuloInizio.GUID_NULLO, NomeProduttoreHW)
                If SPLocal.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(SPLocal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SPLocal.DescrizioneErrore)
                Else
                    Query = New SqlClient.SqlCommand(StringaQuery, ConnessioneDB)
                    Try
                        QueryReader = Query.ExecuteReader
                    Catch Errore As Exception
                        ErroreQuery = True
                        ErroreQueryDescrizione = Errore.Message
                    End Try
                    If Not ErroreQuery Then
                        With QueryReader
                            If .HasRows Then
                                .Read()
                                ProduttoreHW = .GetGuid(0)
                                Rit = True
                            Else
                                Messaggio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " ProduttoriHardware"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                            End If
                            .Close()
                        End With
                    Else
                        Messaggio = ErroreQueryDescrizione
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                    End If
                End If
            End If
        Else
            Messaggio = ErroreQueryDescrizione
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
        End If
        ConnessioneDB.Close()
        Return Rit
    End Function

    ''' <summary>
    ''' Resolves a hardware model by organization, type, maker and name. PN and NoteModelloHW are
    ''' sent only when a new model is created; an existing match is returned as it is, without
    ''' touching its part number or notes.
    ''' </summary>
    Public Function CreaAggiornaModelloHardware(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByVal TipoHW As Guid, ByVal NomeTipoHw As String, ByVal ProduttoreHW As Guid, ByVal NomeProduttoreHW As String, ByRef ModelloHw As Guid, ByVal NomeModelloHw As String, ByVal PN As String, ByVal NoteModelloHW As String) As Boolean
        Dim Rit As Boolean = False
        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim Query As SqlClient.SqlCommand
        Dim QueryReader As SqlClient.SqlDataReader = Nothing
        Dim ErroreQuery As Boolean = False
        Dim ErroreQueryDescrizione As String = ""
        Dim StringaQuery As String = ""
        Dim Messaggio As String = ""
        Dim SPLocal As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' Same sentinel rule as the maker: a type of GUID_SISTEMA short-circuits, whatever
        ' ProduttoreHW holds.
        If TipoHW = ModuloInizio.GUID_SISTEMA Then
            ModelloHw = ModuloInizio.GUID_SISTEMA
            Return True
        End If

        ConnessioneDB = New SqlClient.SqlConnection(SPLocal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ConnessioneDB.Open()
        Catch Errore As Exception
            ErroreQuery = True
            ErroreQueryDescrizione = Errore.Message
        End Try

        StringaQuery = "Select SIDModelloHardware"
        StringaQuery += " from ModelliHardware"
        StringaQuery += " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        StringaQuery += "   and SIDTipoHardware = '" & TipoHW.ToString & "'"
        StringaQuery += "   and SIDProduttoreHardware = '" & ProduttoreHW.ToString & "'"
        ' The model name is matched under both the type and the maker. The same model name from
        ' two makers resolves to separate rows.
        StringaQuery += "   and DescrizioneModello = '" & SPLocal.FormattaStringaPerQuerySQL(NomeModelloHw) & "'"

        Query = New SqlClient.SqlCommand(StringaQuery, ConnessioneDB)
        If ErroreQuery = False Then
            Try
                QueryReader = Query.ExecuteReader
            Catch Errore As Exception
                ErroreQuery = True
                ErroreQueryDescrizione = Errore.Message
            End Try
        End If
        If Not ErroreQuery Then
            With QueryReader
                If .HasRows Then
                    .Read()
                    ModelloHw = .GetGuid(0)
                    Rit = True
                End If
                .Close()
            End With

            If Not Rit Then
                Messaggio = My.Resources.Creazione_modello_hardware
                Messaggio = Messaggio & " " & NomeOrganizzazione & "\" & NomeTipoHw & "\" & NomeProduttoreHW & "\" & NomeModelloHw & "."
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Messaggio)
                ' ModelloHw is cleared to GUID_NULLO before it is passed to the procedure. Unlike
                ' the other functions, the caller's variable therefore no longer holds the value
                ' it passed in once this branch runs, even if creation fails.
                ModelloHw = ModuloInizio.GUID_NULLO
                ' The part number and notes reach the database only through this call, which
                ' happens only on creation.
                SPLocal.SPModelloHardwareCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, TipoHW, ProduttoreHW, ModelloHw, NomeModelloHw, PN, NoteModelloHW)
                If SPLocal.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(SPLocal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SPLocal.DescrizioneErrore)

                Else
                    Query = New SqlClient.SqlCommand(StringaQuery, ConnessioneDB)
                    Try
                        QueryReader = Query.ExecuteReader
                    Catch Errore As Exception
                        ErroreQuery = True
                        ErroreQueryDescrizione = Errore.Message
                    End Try
                    If Not ErroreQuery Then
                        With QueryReader
                            If .HasRows Then
                                .Read()
                                ModelloHw = .GetGuid(0)
                                Rit = True
                            Else
                                ' Rows still missing after creation are reported against the
                                ' ModelliHardware table.
                                Messaggio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " ModelliHardware"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                            End If
                            .Close()
                        End With
                    Else
                        Messaggio = ErroreQueryDescrizione
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                    End If
                End If
            End If
        Else
            Messaggio = ErroreQueryDescrizione
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
        End If
        ' Closed here on every path past the sentinel check, whether the model was found, created
        ' or not resolved.
        ConnessioneDB.Close()
        Return Rit

    End Function

End Class
