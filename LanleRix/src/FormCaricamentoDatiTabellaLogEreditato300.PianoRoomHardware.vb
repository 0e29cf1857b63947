' Makes sure that floor, room, hardware type, hardware producer and hardware model rows exist in
' the database, and returns each one's identifier to the caller through a ByRef Guid. Every
' function follows the same path. It opens its own connection and selects the row by its parent
' identifiers plus a description. If the row is missing, it writes an info log line, calls a
' stored procedure to create the row, and then runs the same select again to read the new
' identifier. Each failure is shown in a message box and logged against RigaCorrente with
' ScriviRigaLog, and the function returns False. Parent identifiers come from earlier calls, so
' callers must resolve the levels in order; a GUID_SISTEMA parent short-circuits the children.
Option Explicit On

Imports System.IO
Imports System.Data.SqlClient

Partial Public Class FormCaricamentoDatiTabellaLogEreditato300
    Inherits FormMDIChildGenerico

    ''' <summary>
    ''' Returns True with Piano filled when a Piani row matching the organization, area, site,
    ''' building and floor description already exists or has just been created; returns False after
    ''' showing and logging the error otherwise. Piano is written only on success paths, so on False
    ''' it keeps the caller's value.
    ''' </summary>
    Public Function CreaAggiornaPiano(ByVal RigaCorrente As Integer, ByVal NomeAreaScarico As String, _
                                      ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, _
                                      ByVal Area As Guid, ByVal NomeArea As String, _
                                      ByVal Sito As Guid, ByVal NomeSito As String, _
                                      ByVal Building As Guid, ByVal NomeBuilding As String, _
                                      ByRef Piano As Guid, ByVal NomePiano As String) As Boolean
        'ritorna TRUE: valore esistente o creato
        '        FALSE: errore
        CreaAggiornaPiano = False
        ' SPeSQL serves three purposes here: it builds the connection string, escapes NomePiano
        ' for the query text, and runs the creation procedure, whose outcome is read back through
        ' ErroreProcedura and DescrizioneErrore rather than through a return value.
        Dim SPeSQL As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' The sentinel test looks only at Area: when it is GUID_SISTEMA, no database work is done
        ' and Piano becomes GUID_SISTEMA even if Sito, Building or NomePiano hold real values, so
        ' the sentinel passes on to CreaAggiornaRoom, which makes the same test.
        If Area = ModuloInizio.GUID_SISTEMA Then
            Piano = ModuloInizio.GUID_SISTEMA
            CreaAggiornaPiano = True
        Else
            ' A fresh connection is opened for each call and released by the Dispose at the end of
            ' this Else branch, so nothing is shared between calls or between the functions of
            ' this class.
            Dim Connessione As New SqlConnection(SPeSQL.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Dim Comando As SqlCommand
            Dim dr As SqlDataReader = Nothing

            ' Errore carries the failure of the open or of a query forward, so that later steps
            ' are skipped and control falls into an error branch; DescErrore keeps the exception
            ' message that the user will see and the log will record.
            Dim Errore As Boolean = False
            Dim DescErrore As String = ""
            Dim Stringa As String = ""
            Dim RiferimentoLogDettaglio As String = ""

            Try
                ' If Open fails, Errore skips the query below, so the function ends in the
                ' error branch at the bottom and returns False.
                Connessione.Open()
            Catch ex As Exception
                Errore = True
                DescErrore = ex.Message
            End Try

            'tabella Piani
            Stringa = "Select SIDPiano"
            ' The query text is built once and executed twice: first to look for an existing
            ' floor, and again after creation to read the identifier that the procedure produced.
            Stringa += " from Piani"
            Stringa += " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Stringa += "   and SIDArea = '" & Area.ToString & "'"
            Stringa += "   and SIDSito = '" & Sito.ToString & "'"
            Stringa += "   and SIDBuilding = '" & Building.ToString & "'"
            ' All four parent Guids plus the description form the key, so the same floor name
            ' under two different buildings gives two separate rows; only the description passes
            ' through FormattaStringaPerQuerySQL, because Guid.ToString yields fixed
            ' hex-and-hyphen text.
            Stringa += "   and DescrizionePiano = '" & SPeSQL.FormattaStringaPerQuerySQL(NomePiano) & "'"

            ' The command is built even when the open failed; it is executed only when Errore is
            ' still False.
            Comando = New SqlCommand(Stringa, Connessione)
            If Errore = False Then
                Try
                    dr = Comando.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    DescErrore = ex.Message
                End Try
            End If
            If Not Errore Then
                'estrazione piano
                With dr
                    ' Only the first row is read. If several rows match the key, the server's row
                    ' order decides which identifier is returned.
                    If .HasRows Then
                        .Read()
                        Piano = .GetGuid(0)
                        CreaAggiornaPiano = True
                    End If
                    .Close()
                End With

                ' At this point False can only mean that the query succeeded but found no row,
                ' because the error case is handled by the outer Else.
                If Not CreaAggiornaPiano Then
                    'modifica stato riga carico
                    RiferimentoLogDettaglio = My.Resources.Creazione_piano & " " & NomeOrganizzazione & "\" & NomeArea & "\" & NomeSito & "\" & NomeBuilding & "\" & NomePiano & "."
                    ' The info line is written before the creation attempt, so the log shows what
                    ' was being created even when the procedure then fails and an error line
                    ' follows for the same RigaCorrente.
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, RiferimentoLogDettaglio)

                    'creazione piano
                    SPeSQL.SPPianoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Area, Sito, Building, GUID_NULLO, NomePiano)
                    ' The procedure receives GUID_NULLO as the floor identifier, and the new
                    ' identifier is not taken from this call; it is found by the second select
                    ' below, which requires the procedure to store NomePiano and the parent keys
                    ' exactly as the query compares them.
                    If SPeSQL.ErroreProcedura Then
                        ' On every error path the grid is resized, the message is shown modally,
                        ' and DoEvents lets the form repaint before the error line is written; the
                        ' function then returns False with Piano unchanged.
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(SPeSQL.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        'modifica stato riga carico
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SPeSQL.DescrizioneErrore)
                    Else
                        ' A new command with the same text runs on the connection that is still
                        ' open; the first reader was already closed above, which allows this
                        ' second ExecuteReader on the same connection.
                        Comando = New SqlCommand(Stringa, Connessione)
                        Try
                            dr = Comando.ExecuteReader
                        Catch ex As Exception
                            Errore = True
                            DescErrore = ex.Message
                        End Try

                        If Not Errore Then
                            'estrazione Piano
                            With dr
                                ' Example: the first select finds nothing, the procedure reports
                                ' no error, and the second select returns one row; Piano takes
                                ' that Guid and the result is True. If the second select still
                                ' returns no rows, the creation is treated as failed and an error
                                ' naming the Piani table is reported.
                                If .HasRows Then
                                    .Read()
                                    Piano = .GetGuid(0)
                                    CreaAggiornaPiano = True
                                Else
                                    RiferimentoLogDettaglio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Piani"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(RiferimentoLogDettaglio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    'modifica stato riga carico
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RiferimentoLogDettaglio)
                                End If
                                .Close()
                            End With
                        Else
                            ' This branch handles the case where the re-query itself threw: the
                            ' exception message is reported, while the info line written earlier
                            ' remains in the log.
                            RiferimentoLogDettaglio = DescErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(RiferimentoLogDettaglio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()
                            'modifica stato riga carico
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RiferimentoLogDettaglio)
                        End If
                    End If
                End If

            Else
                ' This branch is reached when the connection could not be opened or the first
                ' select threw; both cases carry their message through DescErrore.
                RiferimentoLogDettaglio = DescErrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(RiferimentoLogDettaglio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                'modifica stato riga carico
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RiferimentoLogDettaglio)
            End If
            ' Dispose releases the connection after every branch of this Else; every reader opened
            ' here has already been closed by its With block.
            Connessione.Dispose()

        End If

    End Function

    ''' <summary>
    ''' Does the same as CreaAggiornaPiano one level down: it resolves a Rooms row under the given
    ''' floor and returns its Guid in Room. It returns True when the row was found or created, and
    ''' False after showing and logging the error.
    ''' </summary>
    Public Function CreaAggiornaRoom(ByVal RigaCorrente As Integer, ByVal NomeAreaScarico As String, _
                                     ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, _
                                     ByVal Area As Guid, ByVal NomeArea As String, _
                                     ByVal Sito As Guid, ByVal NomeSito As String, _
                                     ByVal Building As Guid, ByVal NomeBuilding As String, _
                                     ByVal Piano As Guid, ByVal NomePiano As String, _
                                     ByRef Room As Guid, ByVal NomeRoom As String) As Boolean
        'ritorna TRUE: valore esistente o creato
        '        FALSE: errore
        CreaAggiornaRoom = False
        ' As in the floor function, SPeSQL provides the connection string, the escaping of
        ' NomeRoom, and the creation procedure together with its error flags.
        Dim SPeSQL As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' The sentinel test is still on Area, not on Piano. When CreaAggiornaPiano returned
        ' GUID_SISTEMA for the same Area, this function also returns GUID_SISTEMA without touching
        ' the database.
        If Area = ModuloInizio.GUID_SISTEMA Then
            Room = ModuloInizio.GUID_SISTEMA
            CreaAggiornaRoom = True
        Else
            ' Each call uses its own connection, which is disposed at the end of this Else branch.
            Dim Connessione As New SqlConnection(SPeSQL.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Dim Comando As SqlCommand
            Dim dr As SqlDataReader = Nothing

            ' Errore and DescErrore play the same role as in the floor function: a failed open or
            ' query skips the following steps and leads to the error branch.
            Dim Errore As Boolean = False
            Dim DescErrore As String = ""
            Dim Stringa As String = ""
            Dim RiferimentoLogDettaglio As String = ""

            Try
                Connessione.Open()
            Catch ex As Exception
                Errore = True
                DescErrore = ex.Message
            End Try

            'tabella Room
            Stringa = "Select SIDRoom"
            ' The same text is reused after creation to read back the Guid of the new room.
            Stringa += " from Rooms"
            Stringa += " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Stringa += "   and SIDArea = '" & Area.ToString & "'"
            Stringa += "   and SIDSito = '" & Sito.ToString & "'"
            Stringa += "   and SIDBuilding = '" & Building.ToString & "'"
            ' Including the floor Guid in the key means that room "R101" on two different floors
            ' of the same building gives two distinct rows.
            Stringa += "   and SIDPiano = '" & Piano.ToString & "'"
            ' The room description is the only free-text value, and it is escaped by
            ' FormattaStringaPerQuerySQL before being quoted.
            Stringa += "   and DescrizioneRoom = '" & SPeSQL.FormattaStringaPerQuerySQL(NomeRoom) & "'"

            ' The command object exists even after a failed open, but it is executed only when
            ' Errore is False.
            Comando = New SqlCommand(Stringa, Connessione)
            If Errore = False Then
                Try
                    dr = Comando.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    DescErrore = ex.Message
                End Try
            End If
            If Not Errore Then
                'estrazione room
                With dr
                    ' Only the first matching row is used. With no row, CreaAggiornaRoom stays
                    ' False and the creation path below runs.
                    If .HasRows Then
                        .Read()
                        Room = .GetGuid(0)
                        CreaAggiornaRoom = True
                    End If
                    .Close()
                End With

                ' Example of the info text: the Creazione_room resource, a space, then
                ' "Org\Area\Site\Bld\Floor1\R101." built from the six names in hierarchy order.
                If Not CreaAggiornaRoom Then
                    'modifica stato riga carico
                    RiferimentoLogDettaglio = My.Resources.Creazione_room & " " & NomeOrganizzazione & "\" & NomeArea & "\" & NomeSito & "\" & NomeBuilding & "\" & NomePiano & "\" & NomeRoom & "."
                    ' The info line is logged before the stored procedure runs, so a following
                    ' error line for the same RigaCorrente explains which creation failed.
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, RiferimentoLogDettaglio)

                    'creazione room
                    SPeSQL.SPRoomCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Area, Sito, Building, Piano, GUID_NULLO, NomeRoom)
                    ' The procedure received GUID_NULLO for the room. Success is judged only by
                    ' ErroreProcedura, and the new identifier comes from the re-query below.
                    If SPeSQL.ErroreProcedura Then
                        ' The procedure's own error text is shown and logged, and Room keeps the
                        ' caller's value.
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(SPeSQL.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        'modifica stato riga carico
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SPeSQL.DescrizioneErrore)
                    Else
                        ' The first reader was closed above, so the still-open connection can run
                        ' the same select again to read the newly stored room.
                        Comando = New SqlCommand(Stringa, Connessione)
                        Try
                            dr = Comando.ExecuteReader
                        Catch ex As Exception
                            Errore = True
                            DescErrore = ex.Message
                        End Try

                        If Not Errore Then
                            'estrazione Room
                            With dr
                                ' Even when the procedure succeeded, an empty result here counts
                                ' as an error, and the message names the Rooms table.
                                If .HasRows Then
                                    .Read()
                                    Room = .GetGuid(0)
                                    CreaAggiornaRoom = True
                                Else
                                    RiferimentoLogDettaglio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Rooms"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(RiferimentoLogDettaglio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    'modifica stato riga carico
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RiferimentoLogDettaglio)
                                End If
                                .Close()
                            End With
                        Else
                            ' The re-query threw an exception. Its message becomes both the dialog
                            ' text and the error log text.
                            RiferimentoLogDettaglio = DescErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(RiferimentoLogDettaglio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()
                            'modifica stato riga carico
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RiferimentoLogDettaglio)
                        End If
                    End If
                End If

            Else
                ' The open or the first select failed. This branch reports that failure and leaves
                ' Room unchanged.
                RiferimentoLogDettaglio = DescErrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(RiferimentoLogDettaglio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                'modifica stato riga carico
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RiferimentoLogDettaglio)
            End If
            ' The connection is released after every branch; the readers were already closed by
            ' their With blocks.
            Connessione.Dispose()

        End If

    End Function

    ''' <summary>
    ''' Resolves a TipiHardware row by organization and description and returns its Guid in TipoHW;
    ''' when the type does not exist, it is created with a default icon. The Guid it returns drives
    ''' the sentinel checks in the producer and model functions.
    ''' </summary>
    Public Function CreaAggiornaTipoHardware(ByVal RigaCorrente As Integer, _
                                             ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, _
                                             ByRef TipoHW As Guid, ByVal NomeTipoHW As String) As Boolean
        'ritorna TRUE: valore esistente o creato
        '        FALSE: errore
        CreaAggiornaTipoHardware = False
        ' The icon bytes are prepared before the empty-name test, so the first image of
        ' ImageListHardwareIgnoto is saved as BMP into this stream on every call, even when no
        ' creation follows.
        Dim ImmagineIcona As New MemoryStream
        Dim SPeSQL As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)
        ImageListHardwareIgnoto.Images(0).Save(ImmagineIcona, System.Drawing.Imaging.ImageFormat.Bmp)

        ' In Visual Basic, a Nothing string compares equal to "" with =, so both an empty name and
        ' a Nothing name take this branch. TipoHW then becomes GUID_SISTEMA, and that value makes
        ' CreaAggiornaProduttoreHardware and CreaAggiornaModelloHardware skip the database.
        If UCase(NomeTipoHW) = "" Then
            TipoHW = GUID_SISTEMA
            CreaAggiornaTipoHardware = True
        Else
            ' Each call opens its own connection, disposed at the end of this Else branch.
            Dim Connessione As New SqlConnection(SPeSQL.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Dim Comando As SqlCommand
            Dim dr As SqlDataReader = Nothing

            ' Errore lets a failed open or query skip the remaining steps and lead to the error
            ' branch with DescErrore as the message.
            Dim Errore As Boolean = False
            Dim DescErrore As String = ""
            Dim Stringa As String = ""
            Dim RiferimentoLogDettaglio As String = ""

            Try
                Connessione.Open()
            Catch ex As Exception
                Errore = True
                DescErrore = ex.Message
            End Try

            'tabella TipiHardware
            Stringa = "Select SIDTipoHardware"
            Stringa += " from TipiHardware"
            ' The type is keyed only on organization and description; it has no parents in this
            ' hierarchy.
            Stringa += " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Stringa += "   and DescrizioneTipoHardware = '" & SPeSQL.FormattaStringaPerQuerySQL(NomeTipoHW) & "'"

            ' The command is built regardless and executed only when the open succeeded.
            Comando = New SqlCommand(Stringa, Connessione)
            If Errore = False Then
                Try
                    dr = Comando.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    DescErrore = ex.Message
                End Try
            End If
            If Not Errore Then
                'estrazione tipi hardware
                With dr
                    ' Only the first matching row is read. With no row, the creation path below
                    ' runs.
                    If .HasRows Then
                        .Read()
                        TipoHW = .GetGuid(0)
                        CreaAggiornaTipoHardware = True
                    End If
                    .Close()
                End With

                ' Example: the organization "Org" and type "Printer" produce the text
                ' "Org\Printer." after the Creazione_tipo_hardware resource and a space.
                If Not CreaAggiornaTipoHardware Then
                    'modifica stato riga carico
                    RiferimentoLogDettaglio = My.Resources.Creazione_tipo_hardware & " " & NomeOrganizzazione & "\" & NomeTipoHW & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, RiferimentoLogDettaglio)

                    'creazione tipo hardware
                    SPeSQL.SPTipoHardwareCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, GUID_NULLO, ImmagineIcona.ToArray, NomeTipoHW)
                    ' Success is judged only by ErroreProcedura; the Guid of the new type is read
                    ' by the second select.
                    If SPeSQL.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(SPeSQL.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        'modifica stato riga carico
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SPeSQL.DescrizioneErrore)
                    Else
                        ' The same query runs again on the open connection; the previous reader
                        ' was closed above.
                        Comando = New SqlCommand(Stringa, Connessione)
                        Try
                            dr = Comando.ExecuteReader
                        Catch ex As Exception
                            Errore = True
                            DescErrore = ex.Message
                        End Try

                        If Not Errore Then
                            'estrazione tipi hardware
                            With dr
                                ' An empty result after a successful creation counts as an error,
                                ' reported with the TipiHardware table name.
                                If .HasRows Then
                                    .Read()
                                    TipoHW = .GetGuid(0)
                                    CreaAggiornaTipoHardware = True
                                Else
                                    RiferimentoLogDettaglio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " TipiHardware"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(RiferimentoLogDettaglio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    'modifica stato riga carico
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RiferimentoLogDettaglio)
                                End If
                                .Close()
                            End With
                        Else
                            ' The re-query threw; its message is shown and logged, and TipoHW is
                            ' left as passed in.
                            RiferimentoLogDettaglio = DescErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(RiferimentoLogDettaglio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()
                            'modifica stato riga carico
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RiferimentoLogDettaglio)
                        End If
                    End If
                End If

            Else
                ' The open or the first select failed; the function returns False.
                RiferimentoLogDettaglio = DescErrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(RiferimentoLogDettaglio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                'modifica stato riga carico
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RiferimentoLogDettaglio)
            End If
            ' The connection is released after all branches of this Else.
            Connessione.Dispose()

        End If

    End Function

    ''' <summary>
    ''' Resolves a ProduttoriHardware row for the given organization, hardware type and producer
    ''' description, creating it when missing, and returns its Guid in ProduttoreHW. It returns
    ''' False after showing and logging any error.
    ''' </summary>
    Public Function CreaAggiornaProduttoreHardware(ByVal RigaCorrente As Integer, _
                                           ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, _
                                           ByVal TipoHW As Guid, ByVal NomeTipoHw As String, _
                                           ByRef ProduttoreHW As Guid, ByVal NomeProduttoreHW As String) As Boolean
        'ritorna TRUE: valore esistente o creato
        '        FALSE: errore
        CreaAggiornaProduttoreHardware = False
        ' SPeSQL supplies the connection string, the escaping of NomeProduttoreHW, and the
        ' creation procedure with its error flags.
        Dim SPeSQL As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' GUID_SISTEMA arrives here when CreaAggiornaTipoHardware received an empty type name. The
        ' producer then becomes GUID_SISTEMA as well, without NomeProduttoreHW being looked at.
        If TipoHW = ModuloInizio.GUID_SISTEMA Then
            ProduttoreHW = ModuloInizio.GUID_SISTEMA
            CreaAggiornaProduttoreHardware = True
        Else
            ' Each call uses its own connection, disposed at the end of this Else branch.
            Dim Connessione As New SqlConnection(SPeSQL.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Dim Comando As SqlCommand
            Dim dr As SqlDataReader = Nothing

            ' Errore makes a failed open or query skip the following steps and lead to the error
            ' branch.
            Dim Errore As Boolean = False
            Dim DescErrore As String = ""
            Dim Stringa As String = ""
            Dim RiferimentoLogDettaglio As String = ""

            Try
                Connessione.Open()
            Catch ex As Exception
                Errore = True
                DescErrore = ex.Message
            End Try

            'tabella ProduttoriHardware
            Stringa = "Select SIDProduttoreHardware"
            Stringa += " from ProduttoriHardware"
            Stringa += " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            ' The type Guid is part of the key, so the same producer name recorded under two
            ' hardware types gives two distinct rows.
            Stringa += "   and SIDTipoHardware = '" & TipoHW.ToString & "'"
            Stringa += "   and DescrizioneProduttore = '" & SPeSQL.FormattaStringaPerQuerySQL(NomeProduttoreHW) & "'"

            ' The command is executed only when the connection opened.
            Comando = New SqlCommand(Stringa, Connessione)
            If Errore = False Then
                Try
                    dr = Comando.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    DescErrore = ex.Message
                End Try
            End If
            If Not Errore Then
                'estrazione produttore hardware
                With dr
                    ' Only the first matching row is read; with no row, the function goes on to
                    ' create one.
                    If .HasRows Then
                        .Read()
                        ProduttoreHW = .GetGuid(0)
                        CreaAggiornaProduttoreHardware = True
                    End If
                    .Close()
                End With

                If Not CreaAggiornaProduttoreHardware Then
                    'modifica stato riga carico
                    RiferimentoLogDettaglio = My.Resources.Creazione_produttore_hardware & " " & NomeOrganizzazione & "\" & NomeTipoHw & "\" & NomeProduttoreHW & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, RiferimentoLogDettaglio)

                    'creazione produttore hw
                    SPeSQL.SPProduttoreHardwareCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, TipoHW, GUID_NULLO, NomeProduttoreHW)
                    If SPeSQL.ErroreProcedura Then
                        ' When the procedure signals an error, its text is shown and logged, and
                        ' ProduttoreHW keeps the caller's value.
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(SPeSQL.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        'modifica stato riga carico
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SPeSQL.DescrizioneErrore)
                    Else
                        ' The previous reader was closed, so the same select can run again on the
                        ' open connection.
                        Comando = New SqlCommand(Stringa, Connessione)
                        Try
                            dr = Comando.ExecuteReader
                        Catch ex As Exception
                            Errore = True
                            DescErrore = ex.Message
                        End Try

                        If Not Errore Then
                            'estrazione Produttore Hardware
                            With dr
                                ' An empty result after a successful creation counts as an error,
                                ' naming the ProduttoriHardware table.
                                If .HasRows Then
                                    .Read()
                                    ProduttoreHW = .GetGuid(0)
                                    CreaAggiornaProduttoreHardware = True
                                Else
                                    RiferimentoLogDettaglio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " ProduttoriHardware"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(RiferimentoLogDettaglio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    'modifica stato riga carico
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RiferimentoLogDettaglio)
                                End If
                                .Close()
                            End With
                        Else
                            ' The re-query threw; its message is shown and logged.
                            RiferimentoLogDettaglio = DescErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(RiferimentoLogDettaglio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()
                            'modifica stato riga carico
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RiferimentoLogDettaglio)
                        End If
                    End If
                End If

            Else
                ' The open or the first select failed; the function returns False.
                RiferimentoLogDettaglio = DescErrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(RiferimentoLogDettaglio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                'modifica stato riga carico
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RiferimentoLogDettaglio)
            End If
            ' The connection is released after all branches of this Else.
            Connessione.Dispose()
        End If

    End Function

    ''' <summary>
    ''' Resolves a ModelliHardware row for the given organization, type, producer and model
    ''' description, creating it with PN and NoteModelloHW when missing, and returns its Guid in
    ''' ModelloHw. It returns False after showing and logging any error.
    ''' </summary>
    Public Function CreaAggiornaModelloHardware(ByVal RigaCorrente As Integer, _
                                                ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, _
                                                ByVal TipoHW As Guid, ByVal NomeTipoHw As String, _
                                                ByVal ProduttoreHW As Guid, ByVal NomeProduttoreHW As String, _
                                                ByRef ModelloHw As Guid, ByVal NomeModelloHw As String, _
                                                ByVal PN As String, ByVal NoteModelloHW As String) As Boolean
        'ritorna TRUE: valore esistente o creato
        '        FALSE: errore
        CreaAggiornaModelloHardware = False
        ' SPeSQL supplies the connection string, the escaping of NomeModelloHw, and the creation
        ' procedure with its error flags.
        Dim SPeSQL As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' As in the producer function, the sentinel follows the type: an empty type name upstream
        ' makes the model GUID_SISTEMA, with no lookup.
        If TipoHW = ModuloInizio.GUID_SISTEMA Then
            ModelloHw = ModuloInizio.GUID_SISTEMA
            CreaAggiornaModelloHardware = True
        Else
            ' Each call uses its own connection, disposed at the end of this Else branch.
            Dim Connessione As New SqlConnection(SPeSQL.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Dim Comando As SqlCommand
            Dim dr As SqlDataReader = Nothing

            ' Errore carries a failed open or query forward to the error branch at the bottom.
            Dim Errore As Boolean = False
            Dim DescErrore As String = ""
            Dim Stringa As String = ""
            Dim RiferimentoLogDettaglio As String = ""
            Try
                Connessione.Open()
            Catch ex As Exception
                Errore = True
                DescErrore = ex.Message
            End Try

            'tabella ModelliHardware
            Stringa = "Select SIDModelloHardware"
            Stringa += " from ModelliHardware"
            Stringa += " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Stringa += "   and SIDTipoHardware = '" & TipoHW.ToString & "'"
            ' The key includes type and producer, so the same model description under two
            ' producers gives two rows. PN and NoteModelloHW are not part of the lookup.
            Stringa += "   and SIDProduttoreHardware = '" & ProduttoreHW.ToString & "'"
            Stringa += "   and DescrizioneModello = '" & SPeSQL.FormattaStringaPerQuerySQL(NomeModelloHw) & "'"

            ' The command is executed only if the open succeeded.
            Comando = New SqlCommand(Stringa, Connessione)
            If Errore = False Then
                Try
                    dr = Comando.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    DescErrore = ex.Message
                End Try
            End If
            If Not Errore Then
                'estrazione Modello hardware
                With dr
                    ' Only the first matching row is read. When a model is found here, PN and
                    ' NoteModelloHW are not used at all, so an existing model keeps its stored
                    ' part number and notes.
                    If .HasRows Then
                        .Read()
                        ModelloHw = .GetGuid(0)
                        CreaAggiornaModelloHardware = True
                    End If
                    .Close()
                End With
                ' False here means that the lookup succeeded but found no row, so creation
                ' follows.
                If Not CreaAggiornaModelloHardware Then
                    'modifica stato riga carico
                    RiferimentoLogDettaglio = My.Resources.Creazione_modello_hardware & " " & NomeOrganizzazione & "\" & NomeTipoHw & "\" & NomeProduttoreHW & "\" & NomeModelloHw & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, RiferimentoLogDettaglio)

                    'creazione modello hardware
                    ModelloHw = GUID_NULLO
                    ' ModelloHw is set to GUID_NULLO before this call, so the caller's value is
                    ' already overwritten if the procedure then fails. The Guid that is finally
                    ' returned comes from the re-query, not from this call.
                    SPeSQL.SPModelloHardwareCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, TipoHW, ProduttoreHW, ModelloHw, NomeModelloHw, PN, NoteModelloHW)
                    ' The procedure's error text is shown and logged, and the function returns
                    ' False.
                    If SPeSQL.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(SPeSQL.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        'modifica stato riga carico
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SPeSQL.DescrizioneErrore)
                    Else
                        ' The same select runs again on the open connection to fetch the Guid of
                        ' the newly created model.
                        Comando = New SqlCommand(Stringa, Connessione)
                        Try
                            dr = Comando.ExecuteReader
                        Catch ex As Exception
                            Errore = True
                            DescErrore = ex.Message
                        End Try
                        If Not Errore Then
                            'estrazione Modello hardware
                            With dr
                                ' An empty result after a successful creation counts as an error,
                                ' naming the ModelliHardware table.
                                If .HasRows Then
                                    .Read()
                                    ModelloHw = .GetGuid(0)
                                    CreaAggiornaModelloHardware = True
                                Else
                                    RiferimentoLogDettaglio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " ModelliHardware"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(RiferimentoLogDettaglio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    'modifica stato riga carico
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RiferimentoLogDettaglio)
                                End If
                                .Close()
                            End With
                        Else
                            ' The re-query threw; its message is shown and logged.
                            RiferimentoLogDettaglio = DescErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(RiferimentoLogDettaglio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()
                            'modifica stato riga carico
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RiferimentoLogDettaglio)
                        End If
                    End If
                End If

            Else
                ' The open or the first select failed; this branch reports the error and returns
                ' False.
                RiferimentoLogDettaglio = DescErrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(RiferimentoLogDettaglio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                'modifica stato riga carico
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RiferimentoLogDettaglio)
            End If
            ' The connection is released after all branches; every reader opened here has already
            ' been closed by its With block.
            Connessione.Dispose()
        End If

    End Function

End Class
