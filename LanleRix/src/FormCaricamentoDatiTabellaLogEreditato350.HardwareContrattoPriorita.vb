' Resolves names from an imported row into database identifiers for hardware type, producer and
' model, contract and priority, creating any row that is missing. Each function opens its own
' SqlConnection and runs a parameterised select. When nothing matches, it logs an info line, calls
' the matching create-or-modify procedure on LogiXSP_internal, then repeats the same select to
' read back the new identifier. Results leave through ByRef Guid arguments, and later calls take
' earlier results as keys: type before producer before model, and contract before priority. Every
' failure shows a modal message, writes an error row through ScriviRigaLog and makes the function
' return False.
#Region "Option/Import"
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Data.SqlClient
Imports System.IO
#End Region

Partial Public Class FormCaricamentoDatiTabellaLogEreditato350
    Inherits FormMDIChildGenerico

#Region "Procedure"
    ''' ------------------------------------------------------------------------
    ''' <summary>
    '''     Crea/Aggiorna Tipo Hardware
    ''' </summary>
    ''' ------------------------------------------------------------------------
    Public Function CreaAggiornaTipoHardware(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByRef TipoHW As Guid, ByVal NomeTipoHW As String) As Boolean

        ' TrovatoTipo becomes True only when the identifier comes from the shortcut, from the
        ' lookup, or from the read-back after creation; every error path leaves it False. TipoHW
        ' is written only on those successful paths, so after a False return it still holds
        ' whatever the caller passed in.
        Dim TrovatoTipo As Boolean = False
        Dim Connessione As SqlConnection
        Dim SqlQuery As String = ""
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader
        Dim ErroreVerificaEsistenza As Boolean = False
        Dim MessaggioErroreVerificaEsistenza As String = ""
        Dim Messaggio As String = ""

        ' Only a truly empty string takes the shortcut, because UCase does not strip blanks; a
        ' name made only of spaces is looked up like any other. The empty case skips the database
        ' and sets GUID_SISTEMA, which the producer and model functions test to return
        ' GUID_SISTEMA themselves.
        If UCase(NomeTipoHW) = "" Then
            TipoHW = GUID_SISTEMA
            TrovatoTipo = True
        Else
            ' The connection belongs to this call alone and is disposed at the end of this branch.
            ' A failed Open is only recorded in the flag; the query is still built, but the flag
            ' stops it from running and sends control to the final Else, which reports the
            ' exception text.
            Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                ErroreVerificaEsistenza = True
                MessaggioErroreVerificaEsistenza = ex.Message
            End Try

            ' The row is matched on organisation and description as the database compares them, so
            ' the same type name under another organisation is a separate row. The text stays in
            ' SqlQuery because the read-back after creation reuses it unchanged.
            SqlQuery = "Select SIDTipoHardware"
            SqlQuery &= " from TipiHardware"
            SqlQuery &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SqlQuery &= "   and DescrizioneTipoHardware = @DescrizioneTipoHardware"

            ' AddWithValue infers each parameter type from its value, here a Guid for the
            ' organisation and a String for the name.
            Comando = New SqlClient.SqlCommand(SqlQuery, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Comando.Parameters.AddWithValue("@DescrizioneTipoHardware", NomeTipoHW)

            'Per la verifica se il record esiste giá
            If ErroreVerificaEsistenza = False Then
                ' A failure of ExecuteReader is handled like a failed Open: the message is kept
                ' and the case counts as an error, not as a missing row, so nothing is created.
                Try
                    Reader = Comando.ExecuteReader
                Catch ex As Exception
                    ErroreVerificaEsistenza = True
                    MessaggioErroreVerificaEsistenza = ex.Message
                End Try
            End If
            If Not ErroreVerificaEsistenza Then
                With Reader
                    ' Only the first row is read. If several rows share organisation and name, the
                    ' select has no ORDER BY, so the database decides which identifier comes back.
                    If .HasRows Then
                        .Read()
                        TipoHW = .GetGuid(0)
                        TrovatoTipo = True
                    End If
                    ' The reader is closed before the procedure call and before the second command
                    ' runs on this connection, since SqlClient without multiple active result sets
                    ' allows only one open reader per connection.
                    .Close()
                End With
                ' Reached only when the select ran and returned no row. Example: organisation Org1
                ' and type Server give an info line made of the resource text followed by
                ' Org1\Server. and it is logged before the procedure runs.
                If Not TrovatoTipo Then
                    'Crea il tipo di hardware
                    Messaggio = My.Resources.Creazione_tipo_hardware & " " & NomeOrganizzazione & "\" & NomeTipoHW & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Messaggio)

                    ' The call receives False, the organisation, GUID_NULLO, the bytes of
                    ' ImmagineTipoPredefinitoOggettoHardware_internal and the name. This code
                    ' learns the outcome only from ErroreProcedura and DescrizioneErrore on
                    ' LogiXSP_internal, so those are read right after the call.
                    LogiXSP_internal.SPTipoHardwareCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, GUID_NULLO, ImmagineTipoPredefinitoOggettoHardware_internal.ToArray, NomeTipoHW)

                    ' On failure the grid columns are resized and a modal critical box is shown.
                    ' DoEvents then processes pending window messages before the error row is
                    ' logged, and the function returns False with TipoHW unchanged.
                    If LogiXSP_internal.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        System.Windows.Forms.Application.DoEvents()

                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        ' The new identifier is not taken from the procedure. A fresh command runs
                        ' the same select with the same two parameters to read back the row just
                        ' created.
                        Comando = New SqlClient.SqlCommand(SqlQuery, Connessione)
                        Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
                        Comando.Parameters.AddWithValue("@DescrizioneTipoHardware", NomeTipoHW)
                        'Per la verifica se il record esiste giá
                        Try
                            Reader = Comando.ExecuteReader
                        Catch ex As Exception
                            ErroreVerificaEsistenza = True
                            MessaggioErroreVerificaEsistenza = ex.Message
                        End Try
                        If Not ErroreVerificaEsistenza Then
                            With Reader
                                ' If the read-back finds no row after a successful creation, this
                                ' is reported and logged as a read error on TipiHardware, and the
                                ' result stays False.
                                If .HasRows Then
                                    .Read()
                                    TipoHW = .GetGuid(0)
                                    TrovatoTipo = True
                                Else
                                    Messaggio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " TipiHardware"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()

                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                                End If
                                .Close()
                            End With
                        Else
                            ' This branch covers a failure of the read-back ExecuteReader itself,
                            ' using the exception text kept in the catch above.
                            Messaggio = MessaggioErroreVerificaEsistenza
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            System.Windows.Forms.Application.DoEvents()

                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                        End If
                    End If
                End If
            Else
                ' Reached when Open or the first ExecuteReader failed; the stored exception text
                ' is shown and logged without any prefix.
                Messaggio = MessaggioErroreVerificaEsistenza
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                System.Windows.Forms.Application.DoEvents()

                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
            End If
            ' Every outcome of the lookup, creation and read-back above ends here; the shortcut
            ' branch never creates a connection.
            Connessione.Dispose()
        End If

        ' The caller gets True with TipoHW set, or False after the user has already been shown the
        ' error and the log row has been written.
        Return TrovatoTipo
    End Function

    ''' ------------------------------------------------------------------------
    ''' <summary>
    '''     Crea/Aggiorna Produttore Hardware
    ''' </summary>
    ''' ------------------------------------------------------------------------
    Public Function CreaAggiornaProduttoreHardware(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByVal TipoHW As Guid, ByVal NomeTipoHw As String, ByRef ProduttoreHW As Guid, ByVal NomeProduttoreHW As String) As Boolean

        ' This follows the same find-or-create flow as the type function, keyed on organisation,
        ' type identifier and producer name. TrovatoProduttore is True only when ProduttoreHW was
        ' set by the shortcut, the lookup or the read-back.
        Dim TrovatoProduttore As Boolean = False
        Dim Connessione As SqlConnection
        Dim SqlQuery As String = ""
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader
        Dim ErroreVerificaEsistenza As Boolean = False
        Dim MessaggioErroreVerificaEsistenza As String = ""
        Dim Messaggio As String = ""

        ' The shortcut tests the type identifier, not the producer name. Whenever the type
        ' resolved to GUID_SISTEMA, the producer becomes GUID_SISTEMA too, even if a producer name
        ' was given. An empty producer name with a real type goes to the database like any other
        ' name.
        If TipoHW = GUID_SISTEMA Then
            ProduttoreHW = GUID_SISTEMA
            TrovatoProduttore = True
        Else
            Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                ErroreVerificaEsistenza = True
                MessaggioErroreVerificaEsistenza = ex.Message
            End Try

            ' Because SIDTipoHardware is part of the filter, the same producer name under two
            ' types yields two separate rows. The query text is reused unchanged for the
            ' read-back.
            SqlQuery = "Select SIDProduttoreHardware"
            SqlQuery &= " from ProduttoriHardware"
            SqlQuery &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SqlQuery &= "   and SIDTipoHardware = @SIDTipoHardware"
            SqlQuery &= "   and DescrizioneProduttore = @DescrizioneProduttore"

            Comando = New SqlClient.SqlCommand(SqlQuery, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Comando.Parameters.AddWithValue("@SIDTipoHardware", TipoHW)
            Comando.Parameters.AddWithValue("@DescrizioneProduttore", NomeProduttoreHW)

            'Per la verifica se il record esiste giá
            If ErroreVerificaEsistenza = False Then
                Try
                    ' As in the type function, a failed ExecuteReader counts as an error and never
                    ' leads to creation.
                    Reader = Comando.ExecuteReader
                Catch ex As Exception
                    ErroreVerificaEsistenza = True
                    MessaggioErroreVerificaEsistenza = ex.Message
                End Try
            End If
            If Not ErroreVerificaEsistenza Then
                With Reader
                    ' Only the first matching row is read; duplicates under the same three keys
                    ' are not detected.
                    If .HasRows Then
                        .Read()
                        ProduttoreHW = .GetGuid(0)
                        TrovatoProduttore = True
                    End If
                    .Close()
                End With
                ' Example: Org1, Server and Maker1 give an info line ending in Org1\Server\Maker1.
                ' Afterwards the procedure receives the organisation, the type, GUID_NULLO and the
                ' producer name.
                If Not TrovatoProduttore Then
                    'Crea il produttore di hardware
                    Messaggio = My.Resources.Creazione_produttore_hardware & " " & NomeOrganizzazione & "\" & NomeTipoHw & "\" & NomeProduttoreHW & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Messaggio)

                    LogiXSP_internal.SPProduttoreHardwareCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, TipoHW, GUID_NULLO, NomeProduttoreHW)

                    ' On failure ProduttoreHW keeps the caller's value, the message is shown and
                    ' logged, and the function returns False.
                    If LogiXSP_internal.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        System.Windows.Forms.Application.DoEvents()

                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        ' The read-back uses a fresh command with the same three parameters, so it
                        ' matches exactly the keys used for creation.
                        Comando = New SqlClient.SqlCommand(SqlQuery, Connessione)
                        Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
                        Comando.Parameters.AddWithValue("@SIDTipoHardware", TipoHW)
                        Comando.Parameters.AddWithValue("@DescrizioneProduttore", NomeProduttoreHW)
                        'Per la verifica se il record esiste giá
                        Try
                            Reader = Comando.ExecuteReader
                        Catch ex As Exception
                            ErroreVerificaEsistenza = True
                            MessaggioErroreVerificaEsistenza = ex.Message
                        End Try
                        If Not ErroreVerificaEsistenza Then
                            With Reader
                                ' An empty read-back after a successful creation is reported as a
                                ' read error on ProduttoriHardware.
                                If .HasRows Then
                                    .Read()
                                    ProduttoreHW = .GetGuid(0)
                                    TrovatoProduttore = True
                                Else
                                    Messaggio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " ProduttoriHardware"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()

                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                                End If
                                .Close()
                            End With
                        Else
                            Messaggio = MessaggioErroreVerificaEsistenza
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            System.Windows.Forms.Application.DoEvents()

                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                        End If
                    End If
                End If
            Else
                ' Reached when Open or the first ExecuteReader failed; the exception text is shown
                ' and logged.
                Messaggio = MessaggioErroreVerificaEsistenza
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                System.Windows.Forms.Application.DoEvents()

                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
            End If
            ' Only the non-shortcut branch opens a connection, and each of its paths ends at this
            ' Dispose.
            Connessione.Dispose()
        End If

        Return TrovatoProduttore
    End Function

    ''' ------------------------------------------------------------------------
    ''' <summary>
    '''     Crea/Aggiorna Modello Hardware
    ''' </summary>
    ''' ------------------------------------------------------------------------
    Public Function CreaAggiornaModelloHardware(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByVal TipoHW As Guid, ByVal NomeTipoHw As String, ByVal ProduttoreHW As Guid, ByVal NomeProduttoreHW As String, ByRef ModelloHw As Guid, ByVal NomeModelloHw As String, ByVal PN As String, ByVal NoteModelloHW As String) As Boolean

        ' This repeats the same flow keyed on organisation, type, producer and model name. PN and
        ' NoteModelloHW go only to the creation procedure and take no part in the lookup, so when
        ' a model already exists this function does not pass them anywhere.
        Dim TrovatoModello As Boolean = False
        Dim Connessione As SqlConnection
        Dim SqlQuery As String
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader
        Dim ErroreVerificaEsistenza As Boolean = False
        Dim MessaggioErroreVerificaEsistenza As String
        Dim Messaggio As String = ""

        ' As with the producer, the shortcut depends on the type identifier alone. A GUID_SISTEMA
        ' type therefore makes the model GUID_SISTEMA too, whatever the producer or model names
        ' are.
        If TipoHW = GUID_SISTEMA Then
            ModelloHw = GUID_SISTEMA
            TrovatoModello = True
        Else
            Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                ErroreVerificaEsistenza = True
                MessaggioErroreVerificaEsistenza = ex.Message
            End Try

            ' The lookup filters on all three parent keys, so a model name is distinct for each
            ' combination of organisation, type and producer.
            SqlQuery = "Select SIDModelloHardware"
            SqlQuery &= " from ModelliHardware"
            SqlQuery &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SqlQuery &= "   and SIDTipoHardware = @SIDTipoHardware"
            SqlQuery &= "   and SIDProduttoreHardware = @SIDProduttoreHardware"
            SqlQuery &= "   and DescrizioneModello = @DescrizioneModello"

            Comando = New SqlClient.SqlCommand(SqlQuery, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Comando.Parameters.AddWithValue("@SIDTipoHardware", TipoHW)
            Comando.Parameters.AddWithValue("@SIDProduttoreHardware", ProduttoreHW)
            Comando.Parameters.AddWithValue("@DescrizioneModello", NomeModelloHw)
            'Per la verifica se il record esiste giá
            If ErroreVerificaEsistenza = False Then
                Try
                    ' A failed ExecuteReader sends control to the final Else and never leads to
                    ' creation.
                    Reader = Comando.ExecuteReader
                Catch ex As Exception
                    ErroreVerificaEsistenza = True
                    MessaggioErroreVerificaEsistenza = ex.Message
                End Try
            End If
            If Not ErroreVerificaEsistenza Then
                With Reader
                    If .HasRows Then
                        .Read()
                        ' Only the first matching row is used; the select has no ORDER BY.
                        ModelloHw = .GetGuid(0)
                        TrovatoModello = True
                    End If
                    .Close()
                End With
                ' Example: organisation Org1, type Server, producer Maker1 and model M1 are logged
                ' as the path Org1\Server\Maker1\M1.
                If Not TrovatoModello Then
                    'Crea il Modello di hardware
                    Messaggio = My.Resources.Creazione_modello_hardware & " " & NomeOrganizzazione & "\" & NomeTipoHw & "\" & NomeProduttoreHW & "\" & NomeModelloHw & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Messaggio)

                    ' ModelloHw is reset before the call and passed as the identifier argument,
                    ' while the other functions pass GUID_NULLO directly. From here on, a creation
                    ' failure or an empty read-back returns False with ModelloHw holding
                    ' GUID_NULLO, not the caller's value.
                    ModelloHw = GUID_NULLO
                    LogiXSP_internal.SPModelloHardwareCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, TipoHW, ProduttoreHW, ModelloHw, NomeModelloHw, PN, NoteModelloHW)
                    If LogiXSP_internal.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        System.Windows.Forms.Application.DoEvents()

                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        ' The read-back rebuilds the command with the same four parameters to find
                        ' the model just created.
                        Comando = New SqlClient.SqlCommand(SqlQuery, Connessione)
                        Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
                        Comando.Parameters.AddWithValue("@SIDTipoHardware", TipoHW)
                        Comando.Parameters.AddWithValue("@SIDProduttoreHardware", ProduttoreHW)
                        Comando.Parameters.AddWithValue("@DescrizioneModello", NomeModelloHw)
                        'Per la verifica se il record esiste giá
                        Try
                            Reader = Comando.ExecuteReader
                        Catch ex As Exception
                            ErroreVerificaEsistenza = True
                            MessaggioErroreVerificaEsistenza = ex.Message
                        End Try
                        If Not ErroreVerificaEsistenza Then
                            With Reader
                                ' An empty read-back is reported as a read error on
                                ' ModelliHardware and leaves ModelloHw at GUID_NULLO.
                                If .HasRows Then
                                    .Read()
                                    ModelloHw = .GetGuid(0)
                                    TrovatoModello = True
                                Else
                                    Messaggio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " ModelliHardware"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()

                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                                End If
                                .Close()
                            End With
                        Else
                            Messaggio = MessaggioErroreVerificaEsistenza
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            System.Windows.Forms.Application.DoEvents()

                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                        End If
                    End If
                End If
            Else
                ' Reached when Open or the first ExecuteReader failed; ModelloHw is left as the
                ' caller passed it.
                Messaggio = MessaggioErroreVerificaEsistenza
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                System.Windows.Forms.Application.DoEvents()

                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
            End If
            Connessione.Dispose()
        End If

        ' True means ModelloHw holds either GUID_SISTEMA or an identifier read from
        ' ModelliHardware.
        Return TrovatoModello
    End Function

    ''' ------------------------------------------------------------------------
    ''' <summary>
    '''     Crea/Aggiorna Contratto
    ''' </summary>
    ''' ------------------------------------------------------------------------
    Public Function CreaAggiornaContratto(ByVal RigaCorrente As Integer, ByVal SIDOrganizzazione As Guid, ByVal DescrizioneOrganizzazioneSulFileDiInput As String, ByVal SIDFornitoreSupporto As Guid, ByRef SIDContratto As Guid, ByVal DescrizioneContrattoSulFileDiInput As String) As Boolean

        ' This is the find-or-create for a contract, keyed on organisation, support supplier and
        ' contract description. Unlike the hardware functions, the shortcut tests the description,
        ' and it returns the supplier identifier itself as the contract.
        Dim TrovatoContratto As Boolean = False
        Dim Connessione As SqlConnection
        Dim SqlQuery As String = ""
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader
        Dim ErroreVerificaEsistenza As Boolean = False
        Dim MessaggioErroreVerificaEsistenza As String = ""
        Dim Messaggio As String = ""

        ' Trim makes a description of blanks count as empty. Example: an input cell holding three
        ' spaces sets SIDContratto to SIDFornitoreSupporto and returns True without touching the
        ' database.
        If Trim(DescrizioneContrattoSulFileDiInput) = "" Then
            SIDContratto = SIDFornitoreSupporto
            TrovatoContratto = True
        Else
            Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                ErroreVerificaEsistenza = True
                MessaggioErroreVerificaEsistenza = ex.Message
            End Try

            ' Descriptions are matched within one organisation and one supplier, so two suppliers
            ' can each hold a contract with the same text.
            SqlQuery = "Select SIDContratto"
            SqlQuery &= " from Contratti"
            SqlQuery &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SqlQuery &= "   and SIDFornitore = @SIDFornitore"
            SqlQuery &= "   and DescrizioneContratto = @DescrizioneContratto"

            Comando = New SqlClient.SqlCommand(SqlQuery, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitoreSupporto)
            Comando.Parameters.AddWithValue("@DescrizioneContratto", DescrizioneContrattoSulFileDiInput)

            'Per la verifica se il record esiste giá
            If ErroreVerificaEsistenza = False Then
                Try
                    ' A failed ExecuteReader counts as an error; only a select that ran and
                    ' returned no row leads to creation.
                    Reader = Comando.ExecuteReader
                Catch ex As Exception
                    ErroreVerificaEsistenza = True
                    MessaggioErroreVerificaEsistenza = ex.Message
                End Try
            End If
            If Not ErroreVerificaEsistenza Then
                With Reader
                    If .HasRows Then
                        .Read()
                        SIDContratto = .GetGuid(0)
                        TrovatoContratto = True
                    End If
                    .Close()
                End With

                ' The info line shows the organisation and contract description from the input
                ' file, for example Org1\C1.; the supplier does not appear in it.
                If Not TrovatoContratto Then
                    'Crea il contratto
                    Messaggio = My.Resources.Creazione_contratto & " " & DescrizioneOrganizzazioneSulFileDiInput & "\" & DescrizioneContrattoSulFileDiInput & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Messaggio)

                    ' Only the organisation, supplier, GUID_NULLO and description come from the
                    ' input. Every other argument is a fixed False, zero, empty string or
                    ' DATA_DUMMY, and the last two are the resource texts Priorità_predefinita and
                    ' Copertura_predefinita. Their positions must match the procedure's parameter
                    ' order exactly.
                    LogiXSP_internal.SPContrattoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione, SIDFornitoreSupporto, GUID_NULLO, DescrizioneContrattoSulFileDiInput, _
                                                     False, 0, DATA_DUMMY, 0, 0, False, False, _
                                                     False, False, 0, False, 0, False, False, _
                                                     0, False, 0, False, False, _
                                                     "", "", _
                                                     False, False, _
                                                     "", "", _
                                                     False, False, _
                                                     "", "", _
                                                     False, False, _
                                                     "", "", _
                                                     False, False, _
                                                     "", "", _
                                                     "", "", _
                                                     False, False, _
                                                     "", "", _
                                                     "", "", _
                                                     False, False, _
                                                     "", "", _
                                                     False, False, _
                                                     "", "", "", "", "", _
                                                     My.Resources.Priorità_predefinita, My.Resources.Copertura_predefinita)
                    ' On failure SIDContratto keeps the caller's value, the procedure's error text
                    ' is shown and logged, and the function returns False.
                    If LogiXSP_internal.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        System.Windows.Forms.Application.DoEvents()

                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        ' The read-back repeats the select with the same three parameters to
                        ' obtain the identifier of the new contract.
                        Comando = New SqlClient.SqlCommand(SqlQuery, Connessione)
                        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        Comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitoreSupporto)
                        Comando.Parameters.AddWithValue("@DescrizioneContratto", DescrizioneContrattoSulFileDiInput)

                        'Per la verifica se il record esiste giá
                        Try
                            Reader = Comando.ExecuteReader
                        Catch ex As Exception
                            ErroreVerificaEsistenza = True
                            MessaggioErroreVerificaEsistenza = ex.Message
                        End Try
                        If Not ErroreVerificaEsistenza Then
                            With Reader
                                ' An empty read-back after a successful creation is reported as a
                                ' read error on Contratti.
                                If .HasRows Then
                                    .Read()
                                    SIDContratto = .GetGuid(0)
                                    TrovatoContratto = True
                                Else
                                    Messaggio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Contratti"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()

                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                                End If
                                .Close()
                            End With
                        Else
                            Messaggio = MessaggioErroreVerificaEsistenza
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            System.Windows.Forms.Application.DoEvents()

                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                        End If
                    End If
                End If
            Else
                ' Reached when Open or the first ExecuteReader failed; the exception text is shown
                ' and logged.
                Messaggio = MessaggioErroreVerificaEsistenza
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                System.Windows.Forms.Application.DoEvents()

                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
            End If
            Connessione.Dispose()
        End If

        ' True means SIDContratto holds either the supplier identifier from the blank shortcut or
        ' a contract identifier from the database.
        Return TrovatoContratto
    End Function

    ''' ------------------------------------------------------------------------
    ''' <summary>
    '''     Crea/Aggiorna Priorità
    ''' </summary>
    ''' ------------------------------------------------------------------------
    Public Function CreaAggiornaPriorità(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByVal FornitoreSupporto As Guid, ByVal Contratto As Guid, ByVal NomeContratto As String, ByRef Priorità As Guid, ByVal NomePriorità As String) As Boolean

        ' This is the find-or-create for a priority under a contract, keyed on organisation,
        ' supplier, contract and priority name. It takes the contract identifier as input, so it
        ' runs after the contract has been resolved.
        Dim TrovatoPriorità As Boolean = False
        Dim Connessione As SqlConnection
        Dim SqlQuery As String
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader
        Dim ErroreVerificaEsistenza As Boolean = False
        Dim MessaggioErroreVerificaEsistenza As String
        Dim Messaggio As String = ""

        ' A blank or empty priority name makes the priority identifier equal to the contract
        ' identifier. If that contract came from the contract function's blank fallback, contract
        ' and priority both end up holding the supplier identifier.
        If Trim(NomePriorità) = "" Then
            Priorità = Contratto
            TrovatoPriorità = True
        Else
            Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                ErroreVerificaEsistenza = True
                MessaggioErroreVerificaEsistenza = ex.Message
            End Try

            ' The parameter is named @DescrizionePriorita without the accent, while the column
            ' keeps it. The name in the text must stay identical to the one given to AddWithValue,
            ' both here and in the read-back.
            SqlQuery = "Select SIDPriorità"
            SqlQuery &= " from ContrattiTipiPriorità"
            SqlQuery &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SqlQuery &= "   and SIDFornitore = @SIDFornitore"
            SqlQuery &= "   and SIDContratto = @SIDContratto"
            SqlQuery &= "   and DescrizionePriorità = @DescrizionePriorita"

            Comando = New SqlClient.SqlCommand(SqlQuery, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Comando.Parameters.AddWithValue("@SIDFornitore", FornitoreSupporto)
            Comando.Parameters.AddWithValue("@SIDContratto", Contratto)
            Comando.Parameters.AddWithValue("@DescrizionePriorita", NomePriorità)

            'Per la verifica se il record esiste giá
            If ErroreVerificaEsistenza = False Then
                Try
                    ' As elsewhere, a failed ExecuteReader counts as an error and never leads to
                    ' creation.
                    Reader = Comando.ExecuteReader
                Catch ex As Exception
                    ErroreVerificaEsistenza = True
                    MessaggioErroreVerificaEsistenza = ex.Message
                End Try
            End If
            If Not ErroreVerificaEsistenza Then
                With Reader
                    If .HasRows Then
                        .Read()
                        Priorità = .GetGuid(0)
                        TrovatoPriorità = True
                    End If
                    .Close()
                End With
                ' Reached only when the select ran and found nothing. The logged path shows
                ' organisation, contract and priority names, for example Org1\C1\P1., without the
                ' supplier.
                If Not TrovatoPriorità Then
                    'Crea la Priorità 
                    Messaggio = My.Resources.Creazione_priorità & " " & NomeOrganizzazione & "\" & NomeContratto & "\" & NomePriorità & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Messaggio)

                    ' Besides the keys, GUID_NULLO and the name, the call passes False and three
                    ' zeros as fixed values.
                    LogiXSP_internal.SPPrioritàCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, FornitoreSupporto, Contratto, GUID_NULLO, NomePriorità, _
                                                    False, 0, 0, 0)
                    ' On failure Priorità keeps the caller's value, the error is shown and logged,
                    ' and the function returns False.
                    If LogiXSP_internal.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        System.Windows.Forms.Application.DoEvents()

                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        ' The read-back repeats the select with the same four parameters to read
                        ' the identifier just created.
                        Comando = New SqlClient.SqlCommand(SqlQuery, Connessione)
                        Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
                        Comando.Parameters.AddWithValue("@SIDFornitore", FornitoreSupporto)
                        Comando.Parameters.AddWithValue("@SIDContratto", Contratto)
                        Comando.Parameters.AddWithValue("@DescrizionePriorita", NomePriorità)
                        'Per la verifica se il record esiste giá
                        Try
                            Reader = Comando.ExecuteReader
                        Catch ex As Exception
                            ErroreVerificaEsistenza = True
                            MessaggioErroreVerificaEsistenza = ex.Message
                        End Try
                        If Not ErroreVerificaEsistenza Then
                            With Reader
                                ' An empty read-back after a successful creation is reported as a
                                ' read error on ContrattiTipiPriorità.
                                If .HasRows Then
                                    .Read()
                                    Priorità = .GetGuid(0)
                                    TrovatoPriorità = True
                                Else
                                    Messaggio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " ContrattiTipiPriorità"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()

                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                                End If
                                .Close()
                            End With
                        Else
                            Messaggio = MessaggioErroreVerificaEsistenza
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            System.Windows.Forms.Application.DoEvents()

                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                        End If
                    End If
                End If
            Else
                ' Reached when Open or the first ExecuteReader failed; the exception text is shown
                ' and logged.
                Messaggio = MessaggioErroreVerificaEsistenza
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                System.Windows.Forms.Application.DoEvents()

                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
            End If
            Connessione.Dispose()
        End If

        ' True means Priorità holds either the contract identifier from the blank shortcut or an
        ' identifier read from ContrattiTipiPriorità.
        Return TrovatoPriorità
    End Function

#End Region

End Class
