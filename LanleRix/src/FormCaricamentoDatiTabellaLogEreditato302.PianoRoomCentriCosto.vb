' Resolves the key of a floor, a room, a cost centre, a sub cost centre or a sub-sub cost centre
' for one imported row, and creates the record when none exists. Each function opens its own
' connection and selects the key by the parent keys plus a parameterised description. If that
' finds nothing, it logs an info line, calls the matching create-or-modify procedure on
' LogiXSP_internal, and runs the same select again to read back the new key. Keys travel out
' through a ByRef Guid and a Boolean return, so callers chain the calls from parent to child. A
' parent equal to ModuloInizio.GUID_SISTEMA short-circuits to GUID_SISTEMA, and each failure ends
' in a message box, an error log line for the row and a False result.
Imports LanleRix.DLL
Imports LanleRix.ModuliCSF
Imports LanleRix.Funzioni
Imports LanleRix.SistemaGenericoNS
Imports LanleRix.ModuliComuni

Partial Public Class FormCaricamentoDatiTabellaLogEreditato302
    Inherits FormMDIChildGenerico

    ''' <summary>
    ''' Finds or creates the floor under the given organisation, area, site and building, and writes
    ''' its key into Piano. It returns True only when the key was found, either at once or after
    ''' creation, or when the area is the system one. On every failure path Piano is left as the
    ''' caller passed it.
    ''' </summary>
    Public Function CreaAggiornaPiano(ByVal RigaCorrente As Integer, ByVal NomeAreaScarico As String, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByVal Area As Guid, ByVal NomeArea As String, ByVal Sito As Guid, ByVal NomeSito As String, ByVal Building As Guid, ByVal NomeBuilding As String, ByRef Piano As Guid, ByVal NomePiano As String) As Boolean
        ' Starts False and is set True only at the points where a key has actually been read or
        ' short-circuited, so any path that skips those points returns False.
        Dim TmpCreaAggiornaPiano As Boolean = False
        Dim DBLoc As SqlClient.SqlConnection
        Dim CMDLoc As SqlClient.SqlCommand
        Dim DRLoc As SqlClient.SqlDataReader
        Dim MsgErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SQLLoc As String = ""
        Dim TestoLog As String = ""

        ' A system area needs no floor lookup: the floor inherits GUID_SISTEMA and no connection
        ' is opened.
        If Area = ModuloInizio.GUID_SISTEMA Then
            Piano = ModuloInizio.GUID_SISTEMA
            TmpCreaAggiornaPiano = True
        Else
            ' A fresh connection is opened for each call and shared by the first select, the
            ' create procedure's follow-up select and the final Dispose.
            DBLoc = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            ' A failed Open only sets the flag. The query below is then skipped, so
            ' MessaggioErrore keeps the Open message.
            Try
                DBLoc.Open()
            Catch exLoc As Exception
                MsgErrore = True
                MessaggioErrore = exLoc.Message
            End Try
            ' The parent keys are formatted into the text, while only the description goes through
            ' a parameter. The same SQLLoc is reused verbatim for the read-back after creation, so
            ' both selects match on exactly the same criteria.
            SQLLoc = "Select SIDPiano"
            SQLLoc = SQLLoc & " from Piani"
            SQLLoc = SQLLoc & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            SQLLoc = SQLLoc & "   and SIDArea = '" & Area.ToString & "'"
            SQLLoc = SQLLoc & "   and SIDSito = '" & Sito.ToString & "'"
            SQLLoc = SQLLoc & "   and SIDBuilding = '" & Building.ToString & "'"
            SQLLoc = SQLLoc & "   and DescrizionePiano = @DescrizionePiano"
            CMDLoc = New SqlClient.SqlCommand(SQLLoc, DBLoc)
            ' If(NomePiano, "") sends an empty string rather than a null parameter, so a Nothing
            ' name is matched against an empty description instead of matching nothing.
            CMDLoc.Parameters.AddWithValue("@DescrizionePiano", If(NomePiano, ""))
            If MsgErrore = False Then
                Try
                    DRLoc = CMDLoc.ExecuteReader
                Catch exLoc As Exception
                    MsgErrore = True
                    MessaggioErrore = exLoc.Message
                End Try
            End If
            ' Reached only when both Open and ExecuteReader succeeded, so DRLoc is assigned here.
            If MsgErrore = False Then
                With DRLoc
                    ' Only the first row is read. If duplicates share the same parents and
                    ' description, the one returned is whichever the server yields first, since
                    ' the query has no ORDER BY.
                    If .HasRows Then
                        .Read()
                        Piano = .GetGuid(0)
                        TmpCreaAggiornaPiano = True
                    End If
                    ' The reader is closed before the same connection is used again for the
                    ' read-back query below.
                    .Close()
                End With
                If TmpCreaAggiornaPiano = False Then
                    ' With names OrgA, North, Site1, B1 and Floor 2, the text is the localized
                    ' creation prefix followed by "OrgA\North\Site1\B1\Floor 2." and is logged as
                    ' info before the procedure runs.
                    TestoLog = My.Resources.Creazione_piano & " " & NomeOrganizzazione & "\" & NomeArea & "\" & NomeSito & "\" & NomeBuilding & "\" & NomePiano & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, TestoLog)
                    ' This call does not hand back the new key. Success is only signalled through
                    ' ErroreProcedura, which is why the select is repeated afterwards to obtain
                    ' it.
                    LogiXSP_internal.SPPianoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Area, Sito, Building, ModuloInizio.GUID_NULLO, NomePiano)
                    ' When the procedure reports an error, no read-back is attempted and the
                    ' function returns False.
                    If LogiXSP_internal.ErroreProcedura Then
                        ' Columns are resized and pending window messages processed around the
                        ' modal box, so the grid redraws before the error is written to the row's
                        ' log.
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        ' A new command is built on the still-open connection, and the parameter
                        ' has to be added again because it belongs to the old command.
                        CMDLoc = New SqlClient.SqlCommand(SQLLoc, DBLoc)
                        CMDLoc.Parameters.AddWithValue("@DescrizionePiano", If(NomePiano, ""))
                        Try
                            DRLoc = CMDLoc.ExecuteReader
                        Catch exLoc As Exception
                            MsgErrore = True
                            MessaggioErrore = exLoc.Message
                        End Try
                        If MsgErrore = False Then
                            With DRLoc
                                ' Finding no row right after a creation that reported no error is
                                ' treated as a read failure of the Piani table, not as a reason to
                                ' create again.
                                If .HasRows Then
                                    .Read()
                                    Piano = .GetGuid(0)
                                    TmpCreaAggiornaPiano = True
                                Else
                                    TestoLog = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Piani"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(TestoLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, TestoLog)
                                End If
                                .Close()
                            End With
                        Else
                            ' Here MessaggioErrore holds the exception text from the read-back
                            ' ExecuteReader.
                            TestoLog = MessaggioErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(TestoLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, TestoLog)
                        End If
                    End If
                End If
            Else
                ' Reports whichever came first, the Open failure or the first ExecuteReader
                ' failure, because both fill MessaggioErrore and skip to this branch.
                TestoLog = MessaggioErrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(TestoLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, TestoLog)
            End If
            ' Disposing closes the connection on every path inside this branch, including the ones
            ' where Open failed.
            DBLoc.Dispose()
        End If
        Return TmpCreaAggiornaPiano
    End Function
    ''' <summary>
    ''' Finds or creates the room under the full organisation, area, site, building and floor path,
    ''' writing its key into Room. The flow matches CreaAggiornaPiano, with one more parent level in
    ''' both the query and the creation call.
    ''' </summary>
    Public Function CreaAggiornaRoom(ByVal RigaCorrente As Integer, ByVal NomeAreaScarico As String, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByVal Area As Guid, ByVal NomeArea As String, ByVal Sito As Guid, ByVal NomeSito As String, ByVal Building As Guid, ByVal NomeBuilding As String, ByVal Piano As Guid, ByVal NomePiano As String, ByRef Room As Guid, ByVal NomeRoom As String) As Boolean
        Dim TmpCreaAggiornaRoom As Boolean = False
        Dim DBLoc As SqlClient.SqlConnection
        Dim CMDLoc As SqlClient.SqlCommand
        Dim DRLoc As SqlClient.SqlDataReader
        Dim MsgErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SQLLoc As String = ""
        Dim TestoLog As String = ""

        ' The short-circuit tests the area, not the floor. A non-system area with a system floor
        ' key still goes to the database and searches under that floor key.
        If Area = ModuloInizio.GUID_SISTEMA Then
            Room = ModuloInizio.GUID_SISTEMA
            TmpCreaAggiornaRoom = True
        Else
            DBLoc = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                DBLoc.Open()
            Catch exLoc As Exception
                MsgErrore = True
                MessaggioErrore = exLoc.Message
            End Try
            SQLLoc = "Select SIDRoom"
            SQLLoc = SQLLoc & " from Rooms"
            SQLLoc = SQLLoc & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            SQLLoc = SQLLoc & "   and SIDArea = '" & Area.ToString & "'"
            SQLLoc = SQLLoc & "   and SIDSito = '" & Sito.ToString & "'"
            SQLLoc = SQLLoc & "   and SIDBuilding = '" & Building.ToString & "'"
            ' The floor key, typically the one CreaAggiornaPiano wrote, narrows the search, so
            ' rooms with the same description on different floors stay distinct.
            SQLLoc = SQLLoc & "   and SIDPiano = '" & Piano.ToString & "'"
            SQLLoc = SQLLoc & "   and DescrizioneRoom = @DescrizioneRoom"
            CMDLoc = New SqlClient.SqlCommand(SQLLoc, DBLoc)
            CMDLoc.Parameters.AddWithValue("@DescrizioneRoom", If(NomeRoom, ""))
            If MsgErrore = False Then
                Try
                    DRLoc = CMDLoc.ExecuteReader
                Catch exLoc As Exception
                    MsgErrore = True
                    MessaggioErrore = exLoc.Message
                End Try
            End If
            If MsgErrore = False Then
                With DRLoc
                    If .HasRows Then
                        .Read()
                        Room = .GetGuid(0)
                        TmpCreaAggiornaRoom = True
                    End If
                    .Close()
                End With
                If TmpCreaAggiornaRoom = False Then
                    ' With names OrgA, North, Site1, B1, Floor 2 and R101, the logged path is
                    ' "OrgA\North\Site1\B1\Floor 2\R101." after the localized prefix.
                    TestoLog = My.Resources.Creazione_room & " " & NomeOrganizzazione & "\" & NomeArea & "\" & NomeSito & "\" & NomeBuilding & "\" & NomePiano & "\" & NomeRoom & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, TestoLog)
                    ' As for floors, the new key is not returned by this call and is recovered by
                    ' the read-back select below.
                    LogiXSP_internal.SPRoomCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Area, Sito, Building, Piano, ModuloInizio.GUID_NULLO, NomeRoom)
                    If LogiXSP_internal.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        ' The read-back uses the unchanged SQLLoc with a newly added parameter,
                        ' because the first command's parameter is not carried over.
                        CMDLoc = New SqlClient.SqlCommand(SQLLoc, DBLoc)
                        CMDLoc.Parameters.AddWithValue("@DescrizioneRoom", If(NomeRoom, ""))
                        Try
                            DRLoc = CMDLoc.ExecuteReader
                        Catch exLoc As Exception
                            MsgErrore = True
                            MessaggioErrore = exLoc.Message
                        End Try
                        If MsgErrore = False Then
                            With DRLoc
                                If .HasRows Then
                                    .Read()
                                    Room = .GetGuid(0)
                                    TmpCreaAggiornaRoom = True
                                Else
                                    ' An empty read-back after a creation reported without error
                                    ' is treated as a failure to read the Rooms table.
                                    TestoLog = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Rooms"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(TestoLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, TestoLog)
                                End If
                                .Close()
                            End With
                        Else
                            TestoLog = MessaggioErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(TestoLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, TestoLog)
                        End If
                    End If
                End If
            Else
                TestoLog = MessaggioErrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(TestoLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, TestoLog)
            End If
            ' The connection is released whether the room was found, created or the attempt
            ' failed.
            DBLoc.Dispose()
        End If
        Return TmpCreaAggiornaRoom
    End Function
    ''' <summary>
    ''' Finds or creates the cost centre named NomeCosto inside the organisation and writes its key
    ''' into Costo. Unlike the location functions, the short-circuit depends on the name rather than
    ''' a parent key.
    ''' </summary>
    Public Function CreaAggiornaCentroCosto(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByRef Costo As Guid, ByVal NomeCosto As String) As Boolean
        Dim TmpCreaAggiornaCentroCosto As Boolean = False
        Dim DBLoc As SqlClient.SqlConnection
        Dim CMDLoc As SqlClient.SqlCommand
        Dim DRLoc As SqlClient.SqlDataReader
        Dim MsgErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SQLLoc As String = ""
        Dim TestoLog As String = ""

        ' Trim treats Nothing and all-blank names alike, so "" and "   " both yield GUID_SISTEMA
        ' with no database access. A name with surrounding spaces such as " Sales" is searched
        ' untrimmed.
        If Trim(NomeCosto) = "" Then
            Costo = ModuloInizio.GUID_SISTEMA
            TmpCreaAggiornaCentroCosto = True
        Else
            DBLoc = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                DBLoc.Open()
            Catch exLoc As Exception
                MsgErrore = True
                MessaggioErrore = exLoc.Message
            End Try
            SQLLoc = "Select SIDCentroCosto"
            SQLLoc = SQLLoc & " from CentriCosto"
            ' Cost centres are scoped only by organisation, so the same description in two
            ' organisations gives two separate keys.
            SQLLoc = SQLLoc & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            SQLLoc = SQLLoc & "   and DescrizioneCentroCosto = @DescrizioneCentroCosto"
            CMDLoc = New SqlClient.SqlCommand(SQLLoc, DBLoc)
            CMDLoc.Parameters.AddWithValue("@DescrizioneCentroCosto", If(NomeCosto, ""))
            If MsgErrore = False Then
                Try
                    DRLoc = CMDLoc.ExecuteReader
                Catch exLoc As Exception
                    MsgErrore = True
                    MessaggioErrore = exLoc.Message
                End Try
            End If
            If MsgErrore = False Then
                With DRLoc
                    If .HasRows Then
                        .Read()
                        Costo = .GetGuid(0)
                        TmpCreaAggiornaCentroCosto = True
                    End If
                    .Close()
                End With
                If TmpCreaAggiornaCentroCosto = False Then
                    ' For OrgA and cost centre Sales, the info line reads "OrgA\Sales." after the
                    ' localized prefix.
                    TestoLog = My.Resources.Creazione_centro_di_costo & " " & NomeOrganizzazione & "\" & NomeCosto & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, TestoLog)
                    ' The creation procedure depends on the schema version. For example,
                    ' VersioneDataBase_internal 3.4.9 compares below 3.5.0 and uses the older
                    ' procedure, while 3.5.0 or later uses the newer one with its extra arguments.
                    If VersioneDataBase_internal < New System.Version(3, 5, 0) Then
                        LogiXSP_internal.SPCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, Organizzazione, ModuloInizio.GUID_NULLO, NomeCosto)
                    Else
                        ' Both procedures are checked afterwards through the same ErroreProcedura
                        ' flag, so the error handling below is shared by either branch.
                        LogiXSP_internal.SPCentroCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, ModuloInizio.GUID_NULLO, NomeCosto, False)
                    End If
                    If LogiXSP_internal.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        ' Rebuilds the original lookup to read back the key the procedure just
                        ' created, since neither procedure variant returns it here.
                        CMDLoc = New SqlClient.SqlCommand(SQLLoc, DBLoc)
                        CMDLoc.Parameters.AddWithValue("@DescrizioneCentroCosto", If(NomeCosto, ""))
                        Try
                            DRLoc = CMDLoc.ExecuteReader
                        Catch exLoc As Exception
                            MsgErrore = True
                            MessaggioErrore = exLoc.Message
                        End Try
                        If MsgErrore = False Then
                            With DRLoc
                                If .HasRows Then
                                    .Read()
                                    Costo = .GetGuid(0)
                                    TmpCreaAggiornaCentroCosto = True
                                Else
                                    ' An empty read-back after a creation reported without error
                                    ' is treated as a failure to read the CentriCosto table.
                                    TestoLog = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " CentriCosto"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(TestoLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, TestoLog)
                                End If
                                .Close()
                            End With
                        Else
                            TestoLog = MessaggioErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(TestoLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, TestoLog)
                        End If
                    End If
                End If
            Else
                TestoLog = MessaggioErrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(TestoLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, TestoLog)
            End If
            ' The connection is released here. The blank-name branch never opened one.
            DBLoc.Dispose()
        End If
        Return TmpCreaAggiornaCentroCosto
    End Function
    ''' <summary>
    ''' Finds or creates the sub cost centre under the given cost centre and writes its key into
    ''' SubCosto. It mirrors CreaAggiornaCentroCosto with one more parent key.
    ''' </summary>
    Public Function CreaAggiornaCentroSubCosto(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByVal Costo As Guid, ByVal NomeCosto As String, ByRef SubCosto As Guid, ByVal NomeSubcosto As String) As Boolean
        Dim TmpCreaAggiornaCentroSubCosto As Boolean = False
        Dim DBLoc As SqlClient.SqlConnection
        Dim CMDLoc As SqlClient.SqlCommand
        Dim DRLoc As SqlClient.SqlDataReader
        Dim MsgErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SQLLoc As String = ""
        Dim TestoLog As String = ""

        ' When CreaAggiornaCentroCosto received a blank name it set the cost key to GUID_SISTEMA.
        ' Passing that key here gives GUID_SISTEMA again, so a missing cost centre carries down
        ' the chain without any lookups.
        If Costo = ModuloInizio.GUID_SISTEMA Then
            SubCosto = ModuloInizio.GUID_SISTEMA
            TmpCreaAggiornaCentroSubCosto = True
        Else
            DBLoc = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                DBLoc.Open()
            Catch exLoc As Exception
                MsgErrore = True
                MessaggioErrore = exLoc.Message
            End Try
            SQLLoc = "Select SIDCentroSubCosto"
            SQLLoc = SQLLoc & " from CentriSubCosto"
            SQLLoc = SQLLoc & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            ' The parent cost key restricts the search, so equal sub cost descriptions under
            ' different cost centres do not collide.
            SQLLoc = SQLLoc & "   and SIDCentroCosto = '" & Costo.ToString & "'"
            SQLLoc = SQLLoc & "   and DescrizioneCentroSubCosto = @DescrizioneCentroSubCosto"
            CMDLoc = New SqlClient.SqlCommand(SQLLoc, DBLoc)
            CMDLoc.Parameters.AddWithValue("@DescrizioneCentroSubCosto", If(NomeSubcosto, ""))
            If MsgErrore = False Then
                Try
                    DRLoc = CMDLoc.ExecuteReader
                Catch exLoc As Exception
                    MsgErrore = True
                    MessaggioErrore = exLoc.Message
                End Try
            End If
            If MsgErrore = False Then
                With DRLoc
                    If .HasRows Then
                        .Read()
                        SubCosto = .GetGuid(0)
                        TmpCreaAggiornaCentroSubCosto = True
                    End If
                    .Close()
                End With
                If TmpCreaAggiornaCentroSubCosto = False Then
                    ' For OrgA, Sales and Retail, the logged path is "OrgA\Sales\Retail." after
                    ' the localized prefix.
                    TestoLog = My.Resources.Creazione_centro_di_sub_costo & " " & NomeOrganizzazione & "\" & NomeCosto & "\" & NomeSubcosto & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, TestoLog)
                    ' The same 3.5.0 threshold as for cost centres picks the procedure, so all
                    ' three cost levels switch procedures at the same schema version.
                    If VersioneDataBase_internal < New System.Version(3, 5, 0) Then
                        LogiXSP_internal.SPSubCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, Organizzazione, Costo, ModuloInizio.GUID_NULLO, NomeSubcosto)
                    Else
                        LogiXSP_internal.SPCentroSubCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Costo, ModuloInizio.GUID_NULLO, NomeSubcosto, False)
                    End If
                    If LogiXSP_internal.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        ' The read-back repeats the same lookup to obtain the key the procedure
                        ' created.
                        CMDLoc = New SqlClient.SqlCommand(SQLLoc, DBLoc)
                        CMDLoc.Parameters.AddWithValue("@DescrizioneCentroSubCosto", If(NomeSubcosto, ""))
                        Try
                            DRLoc = CMDLoc.ExecuteReader
                        Catch exLoc As Exception
                            MsgErrore = True
                            MessaggioErrore = exLoc.Message
                        End Try
                        If MsgErrore = False Then
                            With DRLoc
                                If .HasRows Then
                                    .Read()
                                    SubCosto = .GetGuid(0)
                                    TmpCreaAggiornaCentroSubCosto = True
                                Else
                                    ' An empty read-back after a creation reported without error
                                    ' is treated as a failure to read the CentriSubCosto table.
                                    TestoLog = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " CentriSubCosto"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(TestoLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, TestoLog)
                                End If
                                .Close()
                            End With
                        Else
                            TestoLog = MessaggioErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(TestoLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, TestoLog)
                        End If
                    End If
                End If
            Else
                TestoLog = MessaggioErrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(TestoLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, TestoLog)
            End If
            ' The connection is released on every path that opened it.
            DBLoc.Dispose()
        End If
        ' True only after a key was read or short-circuited, so callers can stop the row on False
        ' without inspecting SubCosto.
        Return TmpCreaAggiornaCentroSubCosto
    End Function
    ''' <summary>
    ''' Finds or creates the sub-sub cost centre under a cost centre and sub cost centre pair,
    ''' writing its key into SubSubCosto. The structure is the same as at the two levels above.
    ''' </summary>
    Public Function CreaAggiornaCentroSubSubCosto(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByVal Costo As Guid, ByVal NomeCosto As String, ByVal SubCosto As Guid, ByVal NomeSubcosto As String, ByRef SubSubCosto As Guid, ByVal NomeSubSubCosto As String) As Boolean
        Dim TmpCreaAggiornaCentroSubSubCosto As Boolean = False
        Dim DBLoc As SqlClient.SqlConnection
        Dim CMDLoc As SqlClient.SqlCommand
        Dim DRLoc As SqlClient.SqlDataReader
        Dim MsgErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SQLLoc As String = ""
        Dim TestoLog As String = ""

        ' Only the top cost key is tested, not SubCosto. Since CreaAggiornaCentroSubCosto returns
        ' GUID_SISTEMA exactly when that cost key is the system one, the chain still
        ' short-circuits at every level together.
        If Costo = ModuloInizio.GUID_SISTEMA Then
            SubSubCosto = ModuloInizio.GUID_SISTEMA
            TmpCreaAggiornaCentroSubSubCosto = True
        Else
            DBLoc = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                DBLoc.Open()
            Catch exLoc As Exception
                MsgErrore = True
                MessaggioErrore = exLoc.Message
            End Try
            SQLLoc = "Select SIDCentroSubSubCosto"
            SQLLoc = SQLLoc & " from CentriSubSubCosto"
            SQLLoc = SQLLoc & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            SQLLoc = SQLLoc & "   and SIDCentroCosto = '" & Costo.ToString & "'"
            ' Both ancestor cost keys are part of the match, so the description only needs to be
            ' unique under one sub cost centre.
            SQLLoc = SQLLoc & "   and SIDCentroSubCosto = '" & SubCosto.ToString & "'"
            SQLLoc = SQLLoc & "   and DescrizioneCentroSubSubCosto = @DescrizioneCentroSubSubCosto"
            CMDLoc = New SqlClient.SqlCommand(SQLLoc, DBLoc)
            CMDLoc.Parameters.AddWithValue("@DescrizioneCentroSubSubCosto", If(NomeSubSubCosto, ""))
            If MsgErrore = False Then
                Try
                    DRLoc = CMDLoc.ExecuteReader
                Catch exLoc As Exception
                    MsgErrore = True
                    MessaggioErrore = exLoc.Message
                End Try
            End If
            If MsgErrore = False Then
                With DRLoc
                    If .HasRows Then
                        .Read()
                        SubSubCosto = .GetGuid(0)
                        TmpCreaAggiornaCentroSubSubCosto = True
                    End If
                    .Close()
                End With
                If TmpCreaAggiornaCentroSubSubCosto = False Then
                    ' For OrgA, Sales, Retail and Online, the logged path is
                    ' "OrgA\Sales\Retail\Online." after the localized prefix.
                    TestoLog = My.Resources.Creazione_centro_di_sub_sub_costo & " " & NomeOrganizzazione & "\" & NomeCosto & "\" & NomeSubcosto & "\" & NomeSubSubCosto & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, TestoLog)
                    ' Below schema 3.5.0 the older procedure takes no leading or trailing flag.
                    ' From 3.5.0 on, the newer one receives False in both flag positions, matching
                    ' the calls made at the upper cost levels.
                    If VersioneDataBase_internal < New System.Version(3, 5, 0) Then
                        LogiXSP_internal.SPSubSubCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, Organizzazione, Costo, SubCosto, ModuloInizio.GUID_NULLO, NomeSubSubCosto)
                    Else
                        LogiXSP_internal.SPCentroSubSubCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Costo, SubCosto, ModuloInizio.GUID_NULLO, NomeSubSubCosto, False)
                    End If
                    If LogiXSP_internal.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        ' Reads back the key after creation with the same criteria as the first
                        ' lookup.
                        CMDLoc = New SqlClient.SqlCommand(SQLLoc, DBLoc)
                        CMDLoc.Parameters.AddWithValue("@DescrizioneCentroSubSubCosto", If(NomeSubSubCosto, ""))
                        Try
                            DRLoc = CMDLoc.ExecuteReader
                        Catch exLoc As Exception
                            MsgErrore = True
                            MessaggioErrore = exLoc.Message
                        End Try
                        If MsgErrore = False Then
                            With DRLoc
                                If .HasRows Then
                                    .Read()
                                    SubSubCosto = .GetGuid(0)
                                    TmpCreaAggiornaCentroSubSubCosto = True
                                Else
                                    ' An empty read-back after a creation reported without error
                                    ' is treated as a failure to read the CentriSubSubCosto table.
                                    TestoLog = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " CentriSubSubCosto"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(TestoLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, TestoLog)
                                End If
                                .Close()
                            End With
                        Else
                            TestoLog = MessaggioErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(TestoLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, TestoLog)
                        End If
                    End If
                End If
            Else
                TestoLog = MessaggioErrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(TestoLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, TestoLog)
            End If
            ' The connection is disposed on every path that created one.
            DBLoc.Dispose()
        End If
        ' False means an error was already shown and logged for RigaCorrente, so the caller does
        ' not need to report it again.
        Return TmpCreaAggiornaCentroSubSubCosto
    End Function
End Class
