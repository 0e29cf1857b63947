' Resolves names from an imported row into the GUIDs of rooms, hardware types, hardware producers,
' hardware models and cost centres, creating any record that is missing. Each function takes the
' same path: a shortcut that returns GUID_SISTEMA for the "no value" case, a SELECT on the
' matching table keyed by the parent GUIDs and the description, and, when nothing matches, an info
' line in the log, a stored-procedure call to create the record, and a second run of the same
' SELECT to fetch the new GUID. The GUID comes back through a ByRef argument, and the Boolean
' result tells whether it was obtained. Any failure is shown in a message box and logged against
' row RigaCorrente, and the result is then False. Each lookup needs its parents' GUIDs, so parents
' must be resolved first, and a type resolved to GUID_SISTEMA makes the producer and model lookups
' short-circuit too.
Imports System.Data.SqlClient
Imports LanleRix.Registro

Partial Public Class FormCaricamentoDatiTabellaLogEreditato250
    Inherits FormMDIChildGenerico

    ''' <summary>
    ''' Finds the room under the given organization, area, site, building and floor by its name,
    ''' creating it if absent, and returns its GUID in Room. Returns True only when Room holds a
    ''' GUID read from Rooms or the GUID_SISTEMA shortcut applies; on any error it returns False.
    ''' </summary>
    Public Function CreaAggiornaRoom(ByVal RigaCorrente As Integer, ByVal NomeAreaScarico As String, _
                                      ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, _
                                      ByVal Area As Guid, ByVal NomeArea As String, _
                                      ByVal Sito As Guid, ByVal NomeSito As String, _
                                      ByVal Building As Guid, ByVal NomeBuilding As String, _
                                      ByVal Piano As Guid, ByVal NomePiano As String, ByRef Room As Guid, ByVal NomeRoom As String) As Boolean
        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dtr As SqlDataReader
        ' ErroreLettura becomes True when opening the connection or running a query throws, and
        ' ErroreGenerico keeps that exception's message for the error report.
        Dim ErroreLettura As Boolean = False
        Dim ErroreGenerico As String = ""
        Dim Sql As String = ""
        Dim Messaggio As String = ""
        Dim TrovatoRecord As Boolean = False

        ' The same sp object builds the connection string, prepares the name for the query and
        ' runs the creation procedure; its ErroreProcedura and DescrizioneErrore are read right
        ' after that call.
        Dim sp As New StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' Only Area is tested here. An area of GUID_SISTEMA makes the room GUID_SISTEMA as well,
        ' with no database access, and the function returns True.
        If Area = GUID_SISTEMA Then
            Room = GUID_SISTEMA
            TrovatoRecord = True
            Return TrovatoRecord
        End If

        Cn = New SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' A failed Open does not throw out of the function. It only sets the flag, so the query
        ' below is skipped and the outer Else reports the message.
        Try
            Cn.Open()
        Catch ex As Exception
            ErroreLettura = True
            ErroreGenerico = ex.Message
        End Try

        'Verifica se esiste
        Sql = "Select SIDRoom"
        ' The lookup key is all five parent GUIDs plus the description. For example, a room named
        ' "101" on two different floors matches two different rows.
        Sql &= " from Rooms"
        Sql &= " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        Sql &= "   and SIDArea = '" & Area.ToString & "'"
        Sql &= "   and SIDSito = '" & Sito.ToString & "'"
        Sql &= "   and SIDBuilding = '" & Building.ToString & "'"
        Sql &= "   and SIDPiano = '" & Piano.ToString & "'"
        ' The room name goes through sp.FormattaStringaPerQuerySQL before it is placed between the
        ' quotes. The same Sql text is reused unchanged for the re-read after creation.
        Sql &= "   and DescrizioneRoom = '" & sp.FormattaStringaPerQuerySQL(NomeRoom) & "'"
        Cmd = New SqlCommand(Sql, Cn)
        ' The reader is opened only if the connection opened. Otherwise Dtr is never assigned, and
        ' the Not ErroreLettura test below keeps it from being used.
        If ErroreLettura = False Then
            Try
                Dtr = Cmd.ExecuteReader()
            Catch ex As Exception
                ErroreLettura = True
                ErroreGenerico = ex.Message
            End Try
        End If

        ' This flag covers both a failed Open and a failed first query, so either one leads to the
        ' outer Else and the error report.
        If Not ErroreLettura Then
            With Dtr
                ' Only the first row is read. If several rows share the same key, the first one
                ' the server returns supplies the GUID.
                If .HasRows Then
                    .Read()
                    Room = .GetGuid(0)
                    TrovatoRecord = True
                End If
                ' The reader must be closed here because the same connection runs the re-read
                ' below, and an SqlConnection allows only one open reader at a time unless
                ' multiple active result sets are enabled.
                .Close()
            End With

            'Operazione di creazione
            If Not TrovatoRecord Then
                'Non ha trovato nessun record

                'Creazione room.
                Messaggio = My.Resources.Creazione_room & " " & NomeOrganizzazione & "\" & NomeArea & "\" & NomeSito & "\" & NomeBuilding & "\" & NomePiano & "\" & NomeRoom & "."
                ' The info line is written before the creation attempt, so the log shows the
                ' attempt even when the procedure then fails.
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Messaggio)


                ' The procedure is given GUID_NULLO rather than an existing id. The new room's
                ' GUID is not taken from this call; it is fetched by running the lookup again
                ' below.
                sp.SPRoomCreaOModifica(NomeServer_internal, NomeDataBase_internal, _
                                                  False, _
                                                  Organizzazione, _
                                                  Area, _
                                                  Sito, Building, Piano, GUID_NULLO, NomeRoom)
                ' The procedure reports failure through ErroreProcedura instead of an exception.
                ' Exit Function returns the default False and leaves Room with the value the
                ' caller passed in.
                If sp.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(sp.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Windows.Forms.Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, sp.DescrizioneErrore)
                    Cn.Close()
                    Exit Function
                End If


                'Rilegge per verificare se la room è stata effettivamente creata.
                Cmd = New SqlCommand(Sql, Cn)
                ' A new command with the same Sql on the still-open connection checks that the row
                ' now exists and supplies its GUID.
                Try
                    Dtr = Cmd.ExecuteReader()
                Catch ex As Exception
                    ErroreLettura = True
                    ErroreGenerico = ex.Message
                End Try

                ' This flag can only be set here by the re-read, because the function ends early
                ' if the first query failed.
                If Not ErroreLettura Then
                    With Dtr
                        ' The Else branch covers a procedure that reported no error yet left no
                        ' matching row. TrovatoRecord stays False and the message names the Rooms
                        ' table.
                        If .HasRows Then
                            .Read()
                            Room = .GetGuid(0)
                            TrovatoRecord = True
                        Else
                            Messaggio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Rooms"
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Windows.Forms.Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                        End If
                        .Close()
                    End With
                Else
                    'aggiunge la riga di errore al log
                    Messaggio = ErroreGenerico
                    ' This reports an exception thrown by the re-read query.
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Windows.Forms.Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                End If

            End If
        Else
            'aggiunge la riga di errore al log
            Messaggio = ErroreGenerico
            ' This is reached when the connection could not be opened or the first query threw.
            ' Nothing is created, and the result stays False.
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Windows.Forms.Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
        End If

        ' Every path that reaches the end closes the connection here; the early Exit Function
        ' branches close it themselves.
        Cn.Close()
        Return TrovatoRecord

    End Function

    ''' <summary>
    ''' Finds the hardware type with the given name in the organization, creating it if absent, and
    ''' returns its GUID in TipoHW. A new type gets the generic icon prepared below.
    ''' </summary>
    Public Function CreaAggiornaTipoHardware(ByVal RigaCorrente As Integer, _
                                      ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, _
                                      ByRef TipoHW As Guid, ByVal NomeTipoHW As String) As Boolean
        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dtr As SqlDataReader
        Dim ErroreLettura As Boolean = False
        Dim ErroreGenerico As String = ""
        Dim Sql As String = ""
        Dim Messaggio As String = ""
        Dim TrovatoRecord As Boolean = False
        ' The stream holds the bitmap bytes that are sent as the icon of a newly created type.
        Dim StreamIcona As New System.IO.MemoryStream

        Dim sp As New StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' The first image of ImageListHardwareIgnoto is saved as BMP. This happens before the
        ' empty-name test, so it also runs on the shortcut path where the bytes are not used.
        ImageListHardwareIgnoto.Images(0).Save(StreamIcona, System.Drawing.Imaging.ImageFormat.Bmp)

        ' UCase does not change whether the text is empty, so only an empty name (or Nothing,
        ' which VB compares equal to "") takes the shortcut. Unlike CreaAggiornaCentroCosto there
        ' is no Trim, so a name of " " goes on to the lookup.
        If UCase(NomeTipoHW) = "" Then
            'è una scheda senza tipo. Carica con tipo nullo.
            TipoHW = GUID_SISTEMA
            TrovatoRecord = True
            Return TrovatoRecord
        End If

        Cn = New SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            Cn.Open()
        Catch ex As Exception
            ErroreLettura = True
            ErroreGenerico = ex.Message
        End Try

        'Verifica se esiste
        Sql = "Select SIDTipoHardware"
        Sql &= " from TipiHardware"
        ' Types are keyed only by organization and description, so a name is unique per
        ' organization.
        Sql &= " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        Sql &= "   and DescrizioneTipoHardware = '" & sp.FormattaStringaPerQuerySQL(NomeTipoHW) & "'"
        Cmd = New SqlCommand(Sql, Cn)
        If ErroreLettura = False Then
            Try
                Dtr = Cmd.ExecuteReader()
            Catch ex As Exception
                ErroreLettura = True
                ErroreGenerico = ex.Message
            End Try
        End If

        If Not ErroreLettura Then
            With Dtr
                If .HasRows Then
                    .Read()
                    TipoHW = .GetGuid(0)
                    TrovatoRecord = True
                End If
                .Close()
            End With

            'Operazione di creazione
            If Not TrovatoRecord Then
                'Non ha trovato nessun record

                'Creazione tipo.
                Messaggio = My.Resources.Creazione_tipo_hardware & " " & NomeOrganizzazione & "\" & NomeTipoHW & "."
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Messaggio)


                ' ToArray copies the whole stream content whatever the current position is, so the
                ' icon bytes are complete even though the stream was not rewound after Save.
                sp.SPTipoHardwareCreaOModifica(NomeServer_internal, NomeDataBase_internal, _
                                               False, Organizzazione, GUID_NULLO, _
                                               StreamIcona.ToArray(), _
                                               NomeTipoHW)
                ' On a procedure error the function returns the default False and TipoHW keeps the
                ' caller's value.
                If sp.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(sp.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Windows.Forms.Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, sp.DescrizioneErrore)
                    Cn.Close()
                    Exit Function
                End If


                'Rilegge per verificare se il tipo è stato effettivamente creato.
                Cmd = New SqlCommand(Sql, Cn)
                ' The same lookup runs again to get the GUID that the procedure assigned.
                Try
                    Dtr = Cmd.ExecuteReader()
                Catch ex As Exception
                    ErroreLettura = True
                    ErroreGenerico = ex.Message
                End Try

                If Not ErroreLettura Then
                    With Dtr
                        ' A missing row after a procedure that reported no error is treated as a
                        ' failure, and the message names the TipiHardware table.
                        If .HasRows Then
                            .Read()
                            TipoHW = .GetGuid(0)
                            TrovatoRecord = True
                        Else
                            Messaggio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " TipiHardware"
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Windows.Forms.Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                        End If
                        .Close()
                    End With
                Else
                    'aggiunge la riga di errore al log
                    Messaggio = ErroreGenerico
                    ' This reports an exception thrown by the re-read query.
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Windows.Forms.Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                End If

            End If
        Else
            'aggiunge la riga di errore al log
            Messaggio = ErroreGenerico
            ' This is reached when Open or the first query failed; no creation is attempted.
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Windows.Forms.Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
        End If

        Cn.Close()
        ' True here means TipoHW holds a GUID read from TipiHardware, or GUID_SISTEMA from the
        ' shortcut.
        Return TrovatoRecord

    End Function

    ''' <summary>
    ''' Finds the producer with the given name under a hardware type, creating it if absent, and
    ''' returns its GUID in ProduttoreHW. NomeTipoHw is used only in the log message.
    ''' </summary>
    Public Function CreaAggiornaProduttoreHardware(ByVal RigaCorrente As Integer, _
                                      ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, _
                                      ByVal TipoHW As Guid, ByVal NomeTipoHw As String, ByRef ProduttoreHW As Guid, ByVal NomeProduttoreHW As String) As Boolean
        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dtr As SqlDataReader
        Dim ErroreLettura As Boolean = False
        Dim ErroreGenerico As String = ""
        Dim Sql As String = ""
        Dim Messaggio As String = ""
        Dim TrovatoRecord As Boolean = False

        Dim sp As New StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' A type of GUID_SISTEMA, which CreaAggiornaTipoHardware returns for an empty type name,
        ' makes the producer GUID_SISTEMA too, with no database access.
        If TipoHW = GUID_SISTEMA Then
            ProduttoreHW = GUID_SISTEMA
            TrovatoRecord = True
            Return TrovatoRecord
        End If

        Cn = New SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            Cn.Open()
        Catch ex As Exception
            ErroreLettura = True
            ErroreGenerico = ex.Message
        End Try

        'Verifica se esiste
        Sql = "Select SIDProduttoreHardware"
        Sql &= " from ProduttoriHardware"
        ' Producers are keyed by organization, type and description, so the same producer name
        ' under two types gives two separate rows.
        Sql &= " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        Sql &= "   and SIDTipoHardware = '" & TipoHW.ToString & "'"
        Sql &= "   and DescrizioneProduttore = '" & sp.FormattaStringaPerQuerySQL(NomeProduttoreHW) & "'"
        Cmd = New SqlCommand(Sql, Cn)
        If ErroreLettura = False Then
            Try
                Dtr = Cmd.ExecuteReader()
            Catch ex As Exception
                ErroreLettura = True
                ErroreGenerico = ex.Message
            End Try
        End If

        If Not ErroreLettura Then
            With Dtr
                If .HasRows Then
                    .Read()
                    ProduttoreHW = .GetGuid(0)
                    TrovatoRecord = True
                End If
                .Close()
            End With

            'Operazione di creazione
            If Not TrovatoRecord Then
                'Non ha trovato nessun record

                'Creazione produttore.
                Messaggio = My.Resources.Creazione_produttore_hardware & " " & NomeOrganizzazione & "\" & NomeTipoHw & "\" & _
                             NomeProduttoreHW & _
                              "."
                ' The log path reads organization\type\producer, matching the hierarchy used in
                ' the key.
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Messaggio)


                ' The new producer is created under the given type. Its GUID is found afterwards
                ' by the lookup, not returned by this call.
                sp.SPProduttoreHardwareCreaOModifica(NomeServer_internal, NomeDataBase_internal, _
                                               False, Organizzazione, TipoHW, GUID_NULLO, _
                                               NomeProduttoreHW)
                ' On a procedure error the function returns the default False and leaves
                ' ProduttoreHW unchanged.
                If sp.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(sp.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Windows.Forms.Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, sp.DescrizioneErrore)
                    Cn.Close()
                    Exit Function
                End If


                'Rilegge per verificare se il produttore è stato effettivamente creato.
                Cmd = New SqlCommand(Sql, Cn)
                ' The reader from the first lookup was closed above, so the connection can run
                ' this re-read.
                Try
                    Dtr = Cmd.ExecuteReader()
                Catch ex As Exception
                    ErroreLettura = True
                    ErroreGenerico = ex.Message
                End Try

                If Not ErroreLettura Then
                    With Dtr
                        ' If the row is still missing, this is treated as a failure and the
                        ' message names ProduttoriHardware.
                        If .HasRows Then
                            .Read()
                            ProduttoreHW = .GetGuid(0)
                            TrovatoRecord = True
                        Else
                            Messaggio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " ProduttoriHardware"
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Windows.Forms.Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                        End If
                        .Close()
                    End With
                Else
                    'aggiunge la riga di errore al log
                    Messaggio = ErroreGenerico
                    ' This reports an exception thrown by the re-read query.
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Windows.Forms.Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                End If

            End If
        Else
            'aggiunge la riga di errore al log
            Messaggio = ErroreGenerico
            ' This is reached when Open or the first query failed.
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Windows.Forms.Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
        End If

        Cn.Close()
        ' The result is True only after a GUID was read from ProduttoriHardware or the
        ' GUID_SISTEMA shortcut applied.
        Return TrovatoRecord

    End Function

    ''' <summary>
    ''' Finds the model with the given name under a type and producer, creating it if absent, and
    ''' returns its GUID in ModelloHw.
    ''' </summary>
    Public Function CreaAggiornaModelloHardware(ByVal RigaCorrente As Integer, _
                                      ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, _
                                      ByVal TipoHW As Guid, ByVal NomeTipoHw As String, ByVal ProduttoreHW As Guid, ByVal NomeProduttoreHW As String, _
                                      ByRef ModelloHw As Guid, ByVal NomeModelloHw As String) As Boolean
        'NON USARE PIU'
        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dtr As SqlDataReader
        Dim ErroreLettura As Boolean = False
        Dim ErroreGenerico As String = ""
        Dim Sql As String = ""
        Dim Messaggio As String = ""
        Dim TrovatoRecord As Boolean = False

        Dim sp As New StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' Only TipoHW is tested. A producer of GUID_SISTEMA with a real type still goes through
        ' the lookup and possible creation.
        If TipoHW = GUID_SISTEMA Then
            ModelloHw = GUID_SISTEMA
            TrovatoRecord = True
            Return TrovatoRecord
        End If

        Cn = New SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            Cn.Open()
        Catch ex As Exception
            ErroreLettura = True
            ErroreGenerico = ex.Message
        End Try

        'Verifica se esiste
        Sql = "Select SIDModelloHardware"
        Sql &= " from ModelliHardware"
        ' Models are keyed by organization, type, producer and description.
        Sql &= " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        Sql &= "   and SIDTipoHardware = '" & TipoHW.ToString & "'"
        Sql &= "   and SIDProduttoreHardware = '" & ProduttoreHW.ToString & "'"
        Sql &= "   and DescrizioneModello = '" & sp.FormattaStringaPerQuerySQL(NomeModelloHw) & "'"
        Cmd = New SqlCommand(Sql, Cn)
        If ErroreLettura = False Then
            Try
                Dtr = Cmd.ExecuteReader()
            Catch ex As Exception
                ErroreLettura = True
                ErroreGenerico = ex.Message
            End Try
        End If

        If Not ErroreLettura Then
            With Dtr
                If .HasRows Then
                    .Read()
                    ModelloHw = .GetGuid(0)
                    TrovatoRecord = True
                End If
                .Close()
            End With

            'Operazione di creazione
            If Not TrovatoRecord Then
                'Non ha trovato nessun record

                'Creazione modello.
                Messaggio = My.Resources.Creazione_modello_hardware & " " & NomeOrganizzazione & "\" & NomeTipoHw & "\" & NomeProduttoreHW & "\" & NomeModelloHw & "."
                ' The log path reads organization\type\producer\model.
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Messaggio)

                ' Because ModelloHw is ByRef, this reset is visible to the caller. If the
                ' procedure then fails, the caller gets GUID_NULLO together with False, not the
                ' value it passed in.
                ModelloHw = GUID_NULLO
                ' Empty strings fill the last two arguments of the creation procedure. The model's
                ' GUID is fetched by the re-read below.
                sp.SPModelloHardwareCreaOModifica(NomeServer_internal, NomeDataBase_internal, _
                                                  False, Organizzazione, TipoHW, ProduttoreHW, _
                                                  ModelloHw, NomeModelloHw, "", "")
                ' The function exits with the default False; ModelloHw was already set to
                ' GUID_NULLO above.
                If sp.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(sp.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Windows.Forms.Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, sp.DescrizioneErrore)
                    Cn.Close()
                    Exit Function
                End If


                'Rilegge per verificare se il modello è stato effettivamente creato.
                Cmd = New SqlCommand(Sql, Cn)
                ' The same SELECT confirms the new model and loads its GUID, replacing the
                ' GUID_NULLO set before creation.
                Try
                    Dtr = Cmd.ExecuteReader()
                Catch ex As Exception
                    ErroreLettura = True
                    ErroreGenerico = ex.Message
                End Try

                If Not ErroreLettura Then
                    With Dtr
                        ' A missing row after a procedure that reported no error is reported with
                        ' the ModelliHardware table name, and ModelloHw stays GUID_NULLO.
                        If .HasRows Then
                            .Read()
                            ModelloHw = .GetGuid(0)
                            TrovatoRecord = True
                        Else
                            Messaggio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " ModelliHardware"
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Windows.Forms.Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                        End If
                        .Close()
                    End With
                Else
                    'aggiunge la riga di errore al log
                    Messaggio = ErroreGenerico
                    ' This reports an exception thrown by the re-read query.
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Windows.Forms.Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                End If

            End If
        Else
            'aggiunge la riga di errore al log
            Messaggio = ErroreGenerico
            ' This is reached when Open or the first query failed; ModelloHw keeps the caller's
            ' value in that case.
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Windows.Forms.Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
        End If

        Cn.Close()
        ' The result is True when ModelloHw came from ModelliHardware or from the GUID_SISTEMA
        ' shortcut.
        Return TrovatoRecord

    End Function

    ''' <summary>
    ''' Finds the cost centre with the given name in the organization, creating it if absent, and
    ''' returns its GUID in Costo. The creation procedure depends on the database version.
    ''' </summary>
    Public Function CreaAggiornaCentroCosto(ByVal RigaCorrente As Integer, _
                                            ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, _
                                            ByRef Costo As Guid, ByVal NomeCosto As String) As Boolean
        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dtr As SqlDataReader
        Dim ErroreLettura As Boolean = False
        Dim ErroreGenerico As String = ""
        Dim Sql As String = ""
        Dim Messaggio As String = ""
        Dim TrovatoRecord As Boolean = False

        Dim sp As New StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' Trim makes a whitespace-only name, such as "   ", count as empty, so it becomes
        ' GUID_SISTEMA without touching the database.
        If Trim(NomeCosto) = "" Then
            'è una scheda senza centro di costo. Carica con centro di costo nullo.
            Costo = GUID_SISTEMA
            TrovatoRecord = True
            Return TrovatoRecord
        End If

        Cn = New SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            Cn.Open()
        Catch ex As Exception
            ErroreLettura = True
            ErroreGenerico = ex.Message
        End Try

        'Verifica se esiste
        Sql = "Select SIDCentroCosto"
        Sql &= " from CentriCosto"
        ' Cost centres are keyed only by organization and description.
        Sql &= " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        Sql &= "   and DescrizioneCentroCosto = '" & sp.FormattaStringaPerQuerySQL(NomeCosto) & "'"
        Cmd = New SqlCommand(Sql, Cn)
        If ErroreLettura = False Then
            Try
                Dtr = Cmd.ExecuteReader()
            Catch ex As Exception
                ErroreLettura = True
                ErroreGenerico = ex.Message
            End Try
        End If

        If Not ErroreLettura Then
            With Dtr
                If .HasRows Then
                    .Read()
                    Costo = .GetGuid(0)
                    TrovatoRecord = True
                End If
                .Close()
            End With

            'Operazione di creazione
            If Not TrovatoRecord Then
                'Non ha trovato nessun record

                'Creazione costo.
                Messaggio = My.Resources.Creazione_centro_di_costo & " " & NomeOrganizzazione & "\" & NomeCosto & "."
                ' The info line is written before the version test, so it appears whichever
                ' procedure runs.
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Messaggio)

                ' Databases below 3.5.0 use SPCostoCreaOModifica, and the rest use
                ' SPCentroCostoCreaOModifica, which takes extra Boolean arguments. For example,
                ' 3.4.9 takes the first call and 3.5.0 the second. By Version ordering, a two-part
                ' 3.5 has an undefined build and compares below 3.5.0, so it takes the first call.
                If VersioneDataBase_internal < New Version(3, 5, 0) Then


                    sp.SPCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, _
                                            Organizzazione, GUID_NULLO, _
                                            NomeCosto)

                Else
                    sp.SPCentroCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, _
                                            False, Organizzazione, GUID_NULLO, _
                                            NomeCosto, False)

                End If

                ' The same error check applies to whichever of the two procedures ran. On failure
                ' the function returns the default False with Costo unchanged.
                If sp.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(sp.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Windows.Forms.Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, sp.DescrizioneErrore)
                    Cn.Close()
                    Exit Function
                End If


                'Rilegge per verificare se il centro di costo è stato effettivamente creato.
                Cmd = New SqlCommand(Sql, Cn)
                ' The lookup runs again on the same connection to get the GUID the procedure
                ' assigned.
                Try
                    Dtr = Cmd.ExecuteReader()
                Catch ex As Exception
                    ErroreLettura = True
                    ErroreGenerico = ex.Message
                End Try

                If Not ErroreLettura Then
                    With Dtr
                        ' If the row is still missing, this is a failure, and the message names
                        ' the CentriCosto table.
                        If .HasRows Then
                            .Read()
                            Costo = .GetGuid(0)
                            TrovatoRecord = True
                        Else
                            Messaggio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " CentriCosto"
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Windows.Forms.Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                        End If
                        .Close()
                    End With
                Else
                    'aggiunge la riga di errore al log
                    Messaggio = ErroreGenerico
                    ' This reports an exception thrown by the re-read query.
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Windows.Forms.Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                End If

            End If
        Else
            'aggiunge la riga di errore al log
            Messaggio = ErroreGenerico
            ' This is reached when Open or the first query failed; no cost centre is created.
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Windows.Forms.Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
        End If

        Cn.Close()
        ' The result is True when Costo came from CentriCosto or the empty-name shortcut, and
        ' False after any reported error.
        Return TrovatoRecord

    End Function

End Class
