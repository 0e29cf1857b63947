' Resolves names read from an input row into database identifiers for hardware types, producers,
' models, contracts and priorities, creating any record that does not exist yet. Each function
' opens its own connection and looks the name up within the organization and its parent records.
' On a miss it writes an info log row, calls the matching create wrapper on LogiXSP_internal, then
' reruns the same query to read the new identifier back into its ByRef argument. Callers resolve
' in order: type, then producer, then model; and contract, then priority. Each later call takes
' the earlier identifiers and has a shortcut based on them. Failures are shown in a message box,
' written as error log rows, and make the function return False.
Imports System.Data.SqlClient
Imports LanleRix.ModuloInizio
Imports LanleRix.Strutture
Imports LanleRix.Grafica

Partial Public Class FormCaricamentoDatiTabellaLogEreditato302
    Inherits LanleRix.FormMDIChildGenerico

#Region "Funzioni Lato Server"

    ''' <summary>
    ''' Finds or creates the hardware type NomeTipoHW for Organizzazione and writes its identifier
    ''' into TipoHW. It returns True only when TipoHW was set. An empty name maps to GUID_SISTEMA
    ''' without touching the database, and that value then makes the producer and model functions
    ''' take their shortcuts too. On a miss, a line such as 'OrgA\Router.' is logged against
    ''' RigaCorrente before the create call.
    ''' </summary>
    Public Function CreaAggiornaTipoHardware(ByVal RigaCorrente As Integer, ByVal Organizzazione As System.Guid, ByVal NomeOrganizzazione As String, ByRef TipoHW As System.Guid, ByVal NomeTipoHW As String) As Boolean

        ' Starts as False. Only a successful read of an identifier, or the empty-name shortcut,
        ' sets it True, so every error path returns False.
        CreaAggiornaTipoHardware = False

        Dim SqlConnectionCS As SqlConnection
        Dim SqlCommandCS As SqlCommand
        Dim SqlDataReaderCS As SqlDataReader
        Dim RitornoErrore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim SQLStr As String = ""
        Dim RigaLog As String = ""

        Dim Immagine As New IO.MemoryStream
        ' The first image of ImageListHardwareIgnoto is encoded as a bitmap in memory. Its bytes
        ' are sent only when a new type is created, yet the stream is filled even when the
        ' shortcut below returns at once.
        ImageListHardwareIgnoto.Images(0).Save(Immagine, System.Drawing.Imaging.ImageFormat.Bmp)

        ' UCase does not trim, so a name made only of spaces is not treated as empty and is looked
        ' up as it is.
        If UCase(NomeTipoHW) = "" Then
            TipoHW = GUID_SISTEMA
            CreaAggiornaTipoHardware = True
            Exit Function
        End If

        ' Apro una connessione SQL allo Stato impianti del Cliente
        SqlConnectionCS = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' A failed open does not return at once. The lookup below is then skipped, and the
        ' final Else reports this message.
        Try
            SqlConnectionCS.Open()
        Catch ex As Exception
            RitornoErrore = True
            DescrizioneErrore = ex.Message
        End Try

        ' This outer Try exists for its Finally block. Every way out, including the Exit Function
        ' calls after a failed create, disposes the connection.
        Try
        ' Ricerco il tipo hardware
        SQLStr = "Select SIDTipoHardware"
        SQLStr = SQLStr & " from TipiHardware"
        ' The organization GUID goes into the SQL text, while the description goes through a
        ' parameter. Because the lookup is scoped to one organization, the same type name in two
        ' organizations gives two identifiers.
        SQLStr = SQLStr & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        SQLStr = SQLStr & "   and DescrizioneTipoHardware = @DescrizioneTipoHardware"
        SqlCommandCS = New SqlCommand(SQLStr, SqlConnectionCS)
        SqlCommandCS.Parameters.AddWithValue("@DescrizioneTipoHardware", NomeTipoHW)
        ' The query runs only if the connection opened. Otherwise RitornoErrore already holds the
        ' open failure, and control falls to the final Else.
        If RitornoErrore = False Then
            Try
                SqlDataReaderCS = SqlCommandCS.ExecuteReader()
            Catch ex As Exception
                RitornoErrore = True
                DescrizioneErrore = ex.Message
            End Try
        End If
        If Not RitornoErrore Then
            With SqlDataReaderCS
                ' If several rows match, only the first row returned is read. The query has no
                ' ORDER BY, so which row that is is not fixed.
                If .HasRows Then
                    .Read()
                    TipoHW = .GetGuid(0)
                    CreaAggiornaTipoHardware = True
                End If
                ' Closing the reader frees the single connection for the create call's follow-up
                ' query, which reuses it.
                .Close()
            End With

            ' Not found: create the record, then look it up again. The identifier handed back is
            ' the one read from the table, not one assumed from the create call.
            If Not CreaAggiornaTipoHardware Then
                RigaLog = My.Resources.Creazione_tipo_hardware & " " & NomeOrganizzazione & "\" & NomeTipoHW & "."
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, RigaLog)
                ' The wrapper gets False, the organization, GUID_NULLO, the bitmap bytes and the
                ' name. Its outcome is read afterwards from ErroreProcedura and DescrizioneErrore
                ' on LogiXSP_internal, not from a return value.
                LogiXSP_internal.SPTipoHardwareCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, GUID_NULLO, Immagine.ToArray, NomeTipoHW)
                If LogiXSP_internal.ErroreProcedura Then
                    ' Error reporting follows the same order everywhere: resize the grid columns,
                    ' show a modal critical message, let pending window messages run through
                    ' DoEvents, then write an error row for RigaCorrente.
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    ' Leaves with the result still False, and the Finally block still disposes the
                    ' connection.
                    Exit Function
                Else
                    ' The same SQL text is rerun on a fresh command that carries the same
                    ' parameter value, because the first reader has already been closed.
                    SqlCommandCS = New SqlCommand(SQLStr, SqlConnectionCS)
                    SqlCommandCS.Parameters.AddWithValue("@DescrizioneTipoHardware", NomeTipoHW)
                    Try
                        SqlDataReaderCS = SqlCommandCS.ExecuteReader()
                    Catch ex As Exception
                        RitornoErrore = True
                        DescrizioneErrore = ex.Message
                    End Try
                    If Not RitornoErrore Then
                        With SqlDataReaderCS
                            If .HasRows Then
                                .Read()
                                TipoHW = .GetGuid(0)
                                CreaAggiornaTipoHardware = True
                            Else
                                ' The create call reported no error, yet the name still cannot be
                                ' found, so this row cannot go on. The message names the table
                                ' that was read.
                                RigaLog = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " TipiHardware"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(RigaLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RigaLog)
                            End If
                            .Close()
                        End With
                    Else
                        ' Reached when the re-query itself threw; the exception text is shown as
                        ' it is.
                        RigaLog = DescrizioneErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(RigaLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RigaLog)
                    End If
                End If
            End If
        Else
            ' Handles both a failed connection open and a failed first query, since both only set
            ' RitornoErrore and DescrizioneErrore.
            RigaLog = DescrizioneErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(RigaLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RigaLog)
        End If
        Finally
            SqlConnectionCS.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Finds or creates the producer NomeProduttoreHW under hardware type TipoHW in the
    ''' organization and writes its identifier into ProduttoreHW. TipoHW is expected to come from
    ''' CreaAggiornaTipoHardware, and NomeTipoHw is used only in the log text. The lookup key is
    ''' organization, type and producer description, so the same producer name under two types
    ''' becomes two records.
    ''' </summary>
    Public Function CreaAggiornaProduttoreHardware(ByVal RigaCorrente As Integer, ByVal Organizzazione As System.Guid, ByVal NomeOrganizzazione As String, ByVal TipoHW As System.Guid, ByVal NomeTipoHw As String, ByRef ProduttoreHW As System.Guid, ByVal NomeProduttoreHW As String) As Boolean

        CreaAggiornaProduttoreHardware = False

        Dim SqlConnectionCS As SqlConnection
        Dim SqlCommandCS As SqlCommand
        Dim SqlDataReaderCS As SqlDataReader
        Dim RitornoErrore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim SQLStr As String = ""
        Dim RigaLog As String = ""

        ' If the type resolved to GUID_SISTEMA, for example from an empty type name, that value is
        ' passed straight through as the producer without reading the database, whatever
        ' NomeProduttoreHW holds.
        If TipoHW = GUID_SISTEMA Then
            ProduttoreHW = GUID_SISTEMA
            CreaAggiornaProduttoreHardware = True
            Exit Function
        End If

        ' Apro una connessione SQL allo Stato impianti del Cliente
        SqlConnectionCS = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            SqlConnectionCS.Open()
        Catch ex As Exception
            RitornoErrore = True
            DescrizioneErrore = ex.Message
        End Try

        Try
        ' Ricerco il produttore hardware
        SQLStr = "Select SIDProduttoreHardware"
        SQLStr = SQLStr & " from ProduttoriHardware"
        SQLStr = SQLStr & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        SQLStr = SQLStr & "   and SIDTipoHardware = '" & TipoHW.ToString & "'"
        SQLStr = SQLStr & "   and DescrizioneProduttore = @DescrizioneProduttore"
        SqlCommandCS = New SqlCommand(SQLStr, SqlConnectionCS)
        ' A null producer name is sent as an empty string, so it matches or creates a producer
        ' with a blank description instead of passing a null parameter value.
        SqlCommandCS.Parameters.AddWithValue("@DescrizioneProduttore", If(NomeProduttoreHW, ""))
        If RitornoErrore = False Then
            Try
                SqlDataReaderCS = SqlCommandCS.ExecuteReader()
            Catch ex As Exception
                RitornoErrore = True
                DescrizioneErrore = ex.Message
            End Try
        End If
        If Not RitornoErrore Then
            With SqlDataReaderCS
                If .HasRows Then
                    .Read()
                    ProduttoreHW = .GetGuid(0)
                    CreaAggiornaProduttoreHardware = True
                End If
                .Close()
            End With

            If Not CreaAggiornaProduttoreHardware Then
                ' The log path nests organization, type and producer, for example
                ' 'OrgA\Router\MakerB.'.
                RigaLog = My.Resources.Creazione_produttore_hardware & " " & NomeOrganizzazione & "\" & NomeTipoHw & "\" & NomeProduttoreHW & "."
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, RigaLog)
                ' No image is sent here. The wrapper gets the organization, the type identifier,
                ' GUID_NULLO and the name as received, without the empty-string substitution the
                ' queries apply.
                LogiXSP_internal.SPProduttoreHardwareCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, TipoHW, GUID_NULLO, NomeProduttoreHW)
                If LogiXSP_internal.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Exit Function
                Else
                    SqlCommandCS = New SqlCommand(SQLStr, SqlConnectionCS)
                    ' The re-query repeats the null-to-empty substitution, so it searches the same
                    ' key as the first lookup.
                    SqlCommandCS.Parameters.AddWithValue("@DescrizioneProduttore", If(NomeProduttoreHW, ""))
                    Try
                        SqlDataReaderCS = SqlCommandCS.ExecuteReader()
                    Catch ex As Exception
                        RitornoErrore = True
                        DescrizioneErrore = ex.Message
                    End Try
                    If Not RitornoErrore Then
                        With SqlDataReaderCS
                            If .HasRows Then
                                .Read()
                                ProduttoreHW = .GetGuid(0)
                                CreaAggiornaProduttoreHardware = True
                            Else
                                RigaLog = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " ProduttoriHardware"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(RigaLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RigaLog)
                            End If
                            .Close()
                        End With
                    Else
                        RigaLog = DescrizioneErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(RigaLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RigaLog)
                    End If
                End If
            End If
        Else
            RigaLog = DescrizioneErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(RigaLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RigaLog)
        End If
        Finally
            SqlConnectionCS.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Finds or creates the model NomeModelloHw under the given type and producer and writes its
    ''' identifier into ModelloHw. PN and NoteModelloHW are sent only when a new model is created. A
    ''' model that already exists is returned as found, and this function leaves its part number and
    ''' notes as they are.
    ''' </summary>
    Public Function CreaAggiornaModelloHardware(ByVal RigaCorrente As Integer, ByVal Organizzazione As System.Guid, ByVal NomeOrganizzazione As String, ByVal TipoHW As System.Guid, ByVal NomeTipoHw As String, ByVal ProduttoreHW As System.Guid, ByVal NomeProduttoreHW As String, ByRef ModelloHw As System.Guid, ByVal NomeModelloHw As String, ByVal PN As String, ByVal NoteModelloHW As String) As Boolean

        CreaAggiornaModelloHardware = False

        Dim SqlConnectionCS As SqlConnection
        Dim SqlCommandCS As SqlCommand
        Dim SqlDataReaderCS As SqlDataReader
        Dim RitornoErrore As Boolean = False
        Dim DescrizioneErrore As String
        Dim SQLStr As String
        Dim RigaLog As String = ""

        ' The shortcut is keyed on the type, not the producer. An empty type name therefore gives
        ' GUID_SISTEMA for type, producer and model alike.
        If TipoHW = GUID_SISTEMA Then
            ModelloHw = GUID_SISTEMA
            CreaAggiornaModelloHardware = True
            Exit Function
        End If

        ' Apro una connessione SQL allo Stato impianti del Cliente
        SqlConnectionCS = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            SqlConnectionCS.Open()
        Catch ex As Exception
            RitornoErrore = True
            DescrizioneErrore = ex.Message
        End Try

        Try
        ' Ricerco il modello hardware
        SQLStr = "Select SIDModelloHardware"
        SQLStr = SQLStr & " from ModelliHardware"
        SQLStr = SQLStr & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        SQLStr = SQLStr & "   and SIDTipoHardware = '" & TipoHW.ToString & "'"
        ' A match needs organization, type, producer and description all at once, so a model name
        ' reused under another producer or type is a separate record.
        SQLStr = SQLStr & "   and SIDProduttoreHardware = '" & ProduttoreHW.ToString & "'"
        SQLStr = SQLStr & "   and DescrizioneModello = @DescrizioneModello"
        SqlCommandCS = New SqlCommand(SQLStr, SqlConnectionCS)
        ' As with the producer, a null model name is searched as an empty description.
        SqlCommandCS.Parameters.AddWithValue("@DescrizioneModello", If(NomeModelloHw, ""))
        If RitornoErrore = False Then
            Try
                SqlDataReaderCS = SqlCommandCS.ExecuteReader()
            Catch ex As Exception
                RitornoErrore = True
                DescrizioneErrore = ex.Message
            End Try
        End If
        If Not RitornoErrore Then
            With SqlDataReaderCS
                If .HasRows Then
                    .Read()
                    ModelloHw = .GetGuid(0)
                    CreaAggiornaModelloHardware = True
                End If
                .Close()
            End With

            If Not CreaAggiornaModelloHardware Then
                RigaLog = My.Resources.Creazione_modello_hardware & " " & NomeOrganizzazione & "\" & NomeTipoHw & "\" & NomeProduttoreHW & "\" & NomeModelloHw & "."
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, RigaLog)
                ' On a miss, ModelloHw still holds whatever the caller passed in. It is reset here
                ' so the create wrapper receives GUID_NULLO in that argument.
                ModelloHw = GUID_NULLO
                LogiXSP_internal.SPModelloHardwareCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, TipoHW, ProduttoreHW, ModelloHw, NomeModelloHw, PN, NoteModelloHW)
                If LogiXSP_internal.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Exit Function
                Else
                    SqlCommandCS = New SqlCommand(SQLStr, SqlConnectionCS)
                    SqlCommandCS.Parameters.AddWithValue("@DescrizioneModello", If(NomeModelloHw, ""))
                    Try
                        SqlDataReaderCS = SqlCommandCS.ExecuteReader()
                    Catch ex As Exception
                        RitornoErrore = True
                        DescrizioneErrore = ex.Message
                    End Try
                    If Not RitornoErrore Then
                        With SqlDataReaderCS
                            If .HasRows Then
                                .Read()
                                ModelloHw = .GetGuid(0)
                                CreaAggiornaModelloHardware = True
                            Else
                                ' The row cannot go on, because the freshly created model was not
                                ' found under all four keys.
                                RigaLog = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " ModelliHardware"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(RigaLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RigaLog)
                            End If
                            .Close()
                        End With
                    Else
                        RigaLog = DescrizioneErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(RigaLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RigaLog)
                    End If
                End If
            End If
        Else
            RigaLog = DescrizioneErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(RigaLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RigaLog)
        End If
        Finally
            SqlConnectionCS.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Finds or creates the contract described by DescrizioneContrattoSulFileDiInput within the
    ''' organization and writes its identifier into Contratto. Only the empty check trims the text;
    ''' the query matches the description exactly as given. The result feeds CreaAggiornaPriorità,
    ''' which needs the contract identifier.
    ''' </summary>
    Public Function CreaAggiornaContratto(ByVal RigaCorrente As Integer, ByVal Organizzazione As System.Guid, ByVal DescrizioneOrganizzazioneSulFileDiInput As String, ByRef Contratto As Guid, ByVal DescrizioneContrattoSulFileDiInput As String) As Boolean

        CreaAggiornaContratto = False

        Dim SqlConnectionCS As SqlConnection
        Dim SqlCommandCS As SqlCommand
        Dim SqlDataReaderCS As SqlDataReader
        Dim RitornoErrore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim SQLStr As String = ""
        Dim RigaLog As String = ""

        ' Unlike the type function, this check trims. A description of only spaces counts as empty
        ' and gives GUID_SISTEMA, while '  X' is looked up with its leading spaces.
        If Trim(DescrizioneContrattoSulFileDiInput) = "" Then
            Contratto = GUID_SISTEMA
            CreaAggiornaContratto = True
            Exit Function
        End If

        ' Apro una connessione SQL allo Stato impianti del Cliente
        SqlConnectionCS = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            SqlConnectionCS.Open()
        Catch ex As Exception
            RitornoErrore = True
            DescrizioneErrore = ex.Message
        End Try

        Try
        ' Ricerco il contratto
        SQLStr = "Select SIDContratto"
        SQLStr = SQLStr & " from Contratti"
        SQLStr = SQLStr & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        ' Matching uses only the organization and the exact description; no other contract
        ' attribute plays a part.
        SQLStr = SQLStr & "   and DescrizioneContratto = @DescrizioneContratto"
        SqlCommandCS = New SqlCommand(SQLStr, SqlConnectionCS)
        SqlCommandCS.Parameters.AddWithValue("@DescrizioneContratto", DescrizioneContrattoSulFileDiInput)
        If RitornoErrore = False Then
            Try
                SqlDataReaderCS = SqlCommandCS.ExecuteReader()
            Catch ex As Exception
                RitornoErrore = True
                DescrizioneErrore = ex.Message
            End Try
        End If
        If Not RitornoErrore Then
            With SqlDataReaderCS
                If .HasRows Then
                    .Read()
                    Contratto = .GetGuid(0)
                    CreaAggiornaContratto = True
                End If
                .Close()
            End With

            If Not CreaAggiornaContratto Then
                RigaLog = My.Resources.Creazione_contratto & " " & DescrizioneOrganizzazioneSulFileDiInput & "\" & DescrizioneContrattoSulFileDiInput & "."
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, RigaLog)
                ' A new contract is built from its description alone. Every other argument is a
                ' fixed default (False, 0, empty strings, DATA_DUMMY), except the last two, which
                ' take the default priority and coverage texts from the resources. Arguments are
                ' positional, so any change to the wrapper's parameters means recounting this
                ' list.
                LogiXSP_internal.SPContrattoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, GUID_NULLO, GUID_NULLO, DescrizioneContrattoSulFileDiInput, False, 0, DATA_DUMMY, 0, 0, False, False, False, False, 0, False, 0, False, False, 0, False, 0, False, False, "", "", False, False, "", "", False, False, "", "", False, False, "", "", False, False, "", "", "", "", False, False, "", "", "", "", False, False, "", "", False, False, "", "", "", "", "", My.Resources.Priorità_predefinita, My.Resources.Copertura_predefinita)
                If LogiXSP_internal.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Exit Function
                Else
                    SqlCommandCS = New SqlCommand(SQLStr, SqlConnectionCS)
                    ' The re-query uses the untrimmed description, the same key as the first
                    ' lookup.
                    SqlCommandCS.Parameters.AddWithValue("@DescrizioneContratto", DescrizioneContrattoSulFileDiInput)
                    Try
                        SqlDataReaderCS = SqlCommandCS.ExecuteReader()
                    Catch ex As Exception
                        RitornoErrore = True
                        DescrizioneErrore = ex.Message
                    End Try
                    If Not RitornoErrore Then
                        With SqlDataReaderCS
                            If .HasRows Then
                                .Read()
                                Contratto = .GetGuid(0)
                                CreaAggiornaContratto = True
                            Else
                                RigaLog = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Contratti"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(RigaLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RigaLog)
                            End If
                            .Close()
                        End With
                    Else
                        RigaLog = DescrizioneErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(RigaLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RigaLog)
                    End If
                End If
            End If
        Else
            RigaLog = DescrizioneErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(RigaLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RigaLog)
        End If
        Finally
            SqlConnectionCS.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Finds or creates the priority NomePriorità attached to the given contract and writes its
    ''' identifier into Priorità. Priorities are scoped per contract, so the same name on two
    ''' contracts gives two identifiers. Contratto must already be resolved, normally by
    ''' CreaAggiornaContratto.
    ''' </summary>
    Public Function CreaAggiornaPriorità(ByVal RigaCorrente As Integer, ByVal Organizzazione As System.Guid, ByVal NomeOrganizzazione As String, ByVal Contratto As System.Guid, ByVal NomeContratto As String, ByRef Priorità As Guid, ByVal NomePriorità As String) As Boolean

        CreaAggiornaPriorità = False

        Dim SqlConnectionCS As SqlConnection
        Dim SqlCommandCS As SqlCommand
        Dim SqlDataReaderCS As SqlDataReader
        Dim RitornoErrore As Boolean = False
        Dim DescrizioneErrore As String
        Dim SQLStr As String
        Dim RigaLog As String = ""

        ' An empty priority does not fall back to GUID_SISTEMA but to the contract identifier
        ' itself: contract X with no priority gives Priorità = X. If the contract was empty too,
        ' both end up as GUID_SISTEMA. A non-empty priority name under a GUID_SISTEMA contract is
        ' still looked up, and created under that identifier.
        If Trim(NomePriorità) = "" Then
            Priorità = Contratto
            CreaAggiornaPriorità = True
            Exit Function
        End If

        ' Apro una connessione SQL allo Stato impianti del Cliente
        SqlConnectionCS = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            SqlConnectionCS.Open()
        Catch ex As Exception
            RitornoErrore = True
            DescrizioneErrore = ex.Message
        End Try

        Try
        ' Il tipo priorità esiste inserito sul contratto?
        SQLStr = "Select SIDPriorità"
        SQLStr = SQLStr & " from ContrattiTipiPriorità"
        SQLStr = SQLStr & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        SQLStr = SQLStr & "   and SIDContratto = '" & Contratto.ToString & "'"
        ' The parameter name has no accent while the column name does; only the text after @ has
        ' to match the AddWithValue call below.
        SQLStr = SQLStr & "   and DescrizionePriorità = @DescrizionePriorita"
        SqlCommandCS = New SqlCommand(SQLStr, SqlConnectionCS)
        SqlCommandCS.Parameters.AddWithValue("@DescrizionePriorita", NomePriorità)
        If RitornoErrore = False Then
            Try
                SqlDataReaderCS = SqlCommandCS.ExecuteReader()
            Catch ex As Exception
                RitornoErrore = True
                DescrizioneErrore = ex.Message
            End Try
        End If
        If Not RitornoErrore Then
            With SqlDataReaderCS
                If .HasRows Then
                    .Read()
                    Priorità = .GetGuid(0)
                    CreaAggiornaPriorità = True
                End If
                .Close()
            End With

            If Not CreaAggiornaPriorità Then
                RigaLog = My.Resources.Creazione_priorità & " " & NomeOrganizzazione & "\" & NomeContratto & "\" & NomePriorità & "."
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, RigaLog)
                ' Creates the priority with GUID_NULLO on either side of the contract identifier,
                ' followed by the name, False and three zeros. The re-query below then finds it by
                ' organization, contract and name.
                LogiXSP_internal.SPPrioritàCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, GUID_NULLO, Contratto, GUID_NULLO, NomePriorità, False, 0, 0, 0)
                If LogiXSP_internal.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Exit Function
                Else
                    SqlCommandCS = New SqlCommand(SQLStr, SqlConnectionCS)
                    SqlCommandCS.Parameters.AddWithValue("@DescrizionePriorita", NomePriorità)
                    Try
                        SqlDataReaderCS = SqlCommandCS.ExecuteReader()
                    Catch ex As Exception
                        RitornoErrore = True
                        DescrizioneErrore = ex.Message
                    End Try
                    If Not RitornoErrore Then
                        With SqlDataReaderCS
                            If .HasRows Then
                                .Read()
                                Priorità = .GetGuid(0)
                                CreaAggiornaPriorità = True
                            Else
                                ' The row cannot go on, because the new priority is missing from
                                ' ContrattiTipiPriorità for this contract.
                                RigaLog = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " ContrattiTipiPriorità"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(RigaLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RigaLog)
                            End If
                            .Close()
                        End With
                    Else
                        RigaLog = DescrizioneErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(RigaLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RigaLog)
                    End If
                End If
            End If
        Else
            ' Reached when the connection could not open or the first lookup threw. Priorità keeps
            ' the caller's value and the result stays False.
            RigaLog = DescrizioneErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(RigaLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, RigaLog)
        End If
        Finally
            SqlConnectionCS.Dispose()
        End Try

    End Function

#End Region

End Class
