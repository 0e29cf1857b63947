' Looks up an organization's contract coverages, suppliers and support groups by description, and
' creates any that are missing, handing the record's GUID back through a ByRef argument. Each
' function runs the same steps. A blank name returns GUID_SISTEMA at once. Otherwise the function
' opens its own SqlConnection and runs a parameterized SELECT. If no row matches, it calls the
' matching stored-procedure wrapper on an SP instance and then runs the same SELECT again to read
' the new identifier. Failures are shown in a message box and logged with ScriviRigaLog against
' the current row. The Boolean result says whether a usable GUID was set, and no state is kept
' between calls.
Imports LanleRix.StoredProcedures

Imports System.Data.SqlClient

Imports LanleRix.ModuliComuni.Formattazione.RegularExpressions


Partial Public Class FormCaricamentoDatiTabellaLogEreditato301
    Inherits FormMDIChildGenerico

#Region "Funzioni di creazione/modifica delle tabelle anagrafiche"

#Region "Coperture Contratti"
    ''' <summary>
    ''' Resolves a coverage GUID by organization, contract and description, creating the coverage
    ''' when none matches; NomeOrganizzazione and NomeContratto are used only to build the log text.
    ''' </summary>
    Public Function CreaAggiornaCopertura(ByVal RigaCorrente As Integer, _
               ByVal Organizzazione As System.Guid, ByVal NomeOrganizzazione As String, _
               ByVal Contratto As System.Guid, ByVal NomeContratto As String, _
               ByRef Copertura As System.Guid, ByVal NomeCopertura As String) As Boolean
        ' This is both the result and the "found" marker: it becomes True only once a GUID has
        ' been written to Copertura, so the later test on it decides whether the coverage must be
        ' created.
        Dim DialogResult As Boolean = False
        Dim objConnection As SqlConnection
        Dim objCommand As SqlCommand
        Dim objDataReader As SqlDataReader = Nothing

        ' Set by any open or read failure; query then holds the exception message that the final
        ' Else branch shows and logs.
        Dim bErrore As Boolean = False
        Dim SQL As String = ""
        Dim query As String = ""
        Dim Messaggio As String = ""
        ' The SP object supplies the connection string here and performs the insert later; its
        ' ErroreProcedura and DescrizioneErrore report how that call went.
        Dim SPRecord As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' Only this check trims: "   " maps to GUID_SISTEMA with no database access, while " Base"
        ' is searched with its leading space kept.
        If Trim(NomeCopertura) = "" Then
            Copertura = GUID_SISTEMA
            DialogResult = True
            Return DialogResult
        End If

        objConnection = New SqlConnection(SPRecord.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' A failed Open is not rethrown; it sets bErrore so the query is skipped and the error is
        ' reported by the outer Else.
        Try
            objConnection.Open()
        Catch ex As Exception
            bErrore = True
            query = ex.Message
        End Try


        'Verifico la presenza dell'occorrenza
        SQL = "Select SIDCopertura"
        SQL = SQL & " from ContrattiTipiCopertura"
        SQL = SQL & " where SIDOrganizzazione = @SIDOrganizzazione"
        SQL = SQL & "   and SIDContratto = @SIDContratto"
        ' Descriptions are compared with plain equality, so case and accent sensitivity follow the
        ' database collation.
        SQL = SQL & "   and DescrizioneCopertura = @DescrizioneCopertura"
        objCommand = New SqlCommand(SQL, objConnection)
        objCommand.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
        objCommand.Parameters.AddWithValue("@SIDContratto", Contratto)
        objCommand.Parameters.AddWithValue("@DescrizioneCopertura", NomeCopertura)
        ' The command was built even if the connection failed, but it runs only when Open
        ' succeeded.
        If bErrore = False Then
            Try
                objDataReader = objCommand.ExecuteReader()
            Catch ex As Exception
                bErrore = True
                query = ex.Message
            End Try
        End If
        If Not (bErrore = True) Then
            With objDataReader
                ' Only the first row is read, so if several coverages share a description the
                ' first GUID returned wins; GetGuid(0) needs SIDCopertura to be a
                ' uniqueidentifier.
                If .HasRows Then
                    .Read()
                    Copertura = .GetGuid(0)
                    DialogResult = True
                End If
                ' The reader must be closed before another command runs on this connection,
                ' because SqlClient allows one open reader per connection unless multiple active
                ' result sets are enabled.
                .Close()
            End With

            If DialogResult = False Then
                ' For organization "OrgA", contract "K1" and coverage "Base", the info line is the
                ' resource text followed by " OrgA\K1\Base.".
                Messaggio = My.Resources.Creazione_copertura & " " & _
                            NomeOrganizzazione & "\" & _
                            NomeContratto & "\" & _
                            NomeCopertura & "."
                Me.ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Messaggio)
                ' Success is read from ErroreProcedura rather than a return value, and no new GUID
                ' comes back from this call, which is why the SELECT is repeated afterwards.
                SPRecord.SPCoperturaCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, _
                                                  GUID_NULLO, Contratto, GUID_NULLO, _
                                                  NomeCopertura, False)
                If (SPRecord.ErroreProcedura) Then
                    ' The grid is resized before the modal box appears, and DoEvents then
                    ' processes pending window messages so the form repaints before the error line
                    ' is written.
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(SPRecord.DescrizioneErrore, CType((MsgBoxStyle.Critical + MsgBoxStyle.OkOnly), MsgBoxStyle), My.Resources.Attenzione)
                    Application.DoEvents()
                    Me.ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SPRecord.DescrizioneErrore)
                Else
                    'Leggo il codice generato
                    objCommand = New SqlCommand(SQL, objConnection)
                    objCommand.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
                    objCommand.Parameters.AddWithValue("@SIDContratto", Contratto)
                    objCommand.Parameters.AddWithValue("@DescrizioneCopertura", NomeCopertura)
                    Try
                        objDataReader = objCommand.ExecuteReader()
                    Catch ex As Exception
                        bErrore = True
                        query = ex.Message
                    End Try
                    If Not (bErrore = True) Then
                        With objDataReader
                            If .HasRows Then
                                .Read()
                                Copertura = .GetGuid(0)
                                DialogResult = True
                            Else
                                Messaggio = My.Resources.Impossibile_proseguire & _
                                            ". " & _
                                            My.Resources.Errore_durante_la_lettura_della_tabella & " ContrattiTipiCopertura"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(Messaggio, CType((MsgBoxStyle.Critical + MsgBoxStyle.OkOnly), MsgBoxStyle), My.Resources.Attenzione)
                                Application.DoEvents()
                                Me.ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                            End If
                            .Close()
                        End With
                    Else
                        ' The exception text from the re-read becomes the message shown and
                        ' logged.
                        Messaggio = query
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(Messaggio, CType((MsgBoxStyle.Critical + MsgBoxStyle.OkOnly), MsgBoxStyle), My.Resources.Attenzione)
                        Application.DoEvents()
                        Me.ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                    End If
                End If
            End If
        Else
            ' Reached when the connection could not be opened or the first SELECT threw.
            Messaggio = query
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(Messaggio, CType((MsgBoxStyle.Critical + MsgBoxStyle.OkOnly), MsgBoxStyle), My.Resources.Attenzione)
            Application.DoEvents()
            Me.ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
        End If

        ' Runs on every path after the blank-name check, including when Open failed; on the
        ' success paths the reader is already closed.
        objConnection.Close()
        Return DialogResult

    End Function
#End Region
#Region "Fornitori"
    ''' <summary>
    ''' Same lookup-or-create flow as CreaAggiornaCopertura, keyed only by organization and supplier
    ''' description in Fornitori; NomeOrganizzazione only feeds the log text.
    ''' </summary>
    Public Function CreaAggiornaFornitore(ByVal RigaCorrente As Integer, _
               ByVal Organizzazione As System.Guid, ByVal NomeOrganizzazione As String, _
               ByRef Fornitore As System.Guid, ByVal NomeFornitore As String) As Boolean
        Dim DialogResult As Boolean = False
        Dim objConnection As SqlConnection
        Dim objCommand As SqlCommand
        Dim objDataReader As SqlDataReader = Nothing

        Dim bErrore As Boolean = False
        Dim SQL As String = ""
        Dim query As String = ""
        Dim Messaggio As String = ""
        Dim SPRecord As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' A blank or whitespace-only supplier name yields GUID_SISTEMA and True without opening a
        ' connection.
        If Trim(NomeFornitore) = "" Then
            Fornitore = GUID_SISTEMA
            DialogResult = True
            Return DialogResult
        End If

        objConnection = New SqlConnection(SPRecord.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' An Open failure is recorded in bErrore and query and reported by the final Else branch.
        Try
            objConnection.Open()
        Catch ex As Exception
            bErrore = True
            query = ex.Message
        End Try


        'Verifico la presenza dell'occorrenza
        SQL = "Select SIDFornitore"
        SQL = SQL & " from Fornitori"
        SQL = SQL & " where SIDOrganizzazione = @SIDOrganizzazione"
        ' Exact match on description within the organization, subject to the database collation;
        ' the name is passed untrimmed.
        SQL = SQL & "   and DescrizioneFornitore = @DescrizioneFornitore"
        objCommand = New SqlCommand(SQL, objConnection)
        objCommand.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
        objCommand.Parameters.AddWithValue("@DescrizioneFornitore", NomeFornitore)
        If bErrore = False Then
            Try
                objDataReader = objCommand.ExecuteReader()
            Catch ex As Exception
                bErrore = True
                query = ex.Message
            End Try
        End If
        If Not (bErrore = True) Then
            With objDataReader
                ' If duplicates exist, the first row returned supplies the GUID.
                If .HasRows Then
                    .Read()
                    Fornitore = .GetGuid(0)
                    DialogResult = True
                End If
                ' Closing here frees the connection for the stored-procedure step and the second
                ' SELECT.
                .Close()
            End With

            If DialogResult = False Then
                ' For organization "OrgA" and supplier "F1", the info line is the resource text
                ' followed by " OrgA\F1.".
                Messaggio = My.Resources.Creazione_fornitore & " " & _
                            NomeOrganizzazione & "\" & _
                            NomeFornitore & "."
                Me.ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Messaggio)
                ' Apart from the organization and the description, the call passes GUID_NULLO,
                ' False and eight empty strings, so the created supplier carries only those two
                ' values; failure is signalled through ErroreProcedura.
                SPRecord.SPFornitoreCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, _
                                                  GUID_NULLO, _
                                                  NomeFornitore, False, _
                                                  "", "", "", "", "", "", "", "")
                If (SPRecord.ErroreProcedura) Then
                    ' The grid is resized, the error is shown modally, and then it is written to
                    ' the log for this row.
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(SPRecord.DescrizioneErrore, CType((MsgBoxStyle.Critical + MsgBoxStyle.OkOnly), MsgBoxStyle), My.Resources.Attenzione)
                    Application.DoEvents()
                    Me.ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SPRecord.DescrizioneErrore)
                Else
                    'Leggo il codice generato
                    objCommand = New SqlCommand(SQL, objConnection)
                    objCommand.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
                    objCommand.Parameters.AddWithValue("@DescrizioneFornitore", NomeFornitore)
                    Try
                        objDataReader = objCommand.ExecuteReader()
                    Catch ex As Exception
                        bErrore = True
                        query = ex.Message
                    End Try
                    If Not (bErrore = True) Then
                        With objDataReader
                            If .HasRows Then
                                .Read()
                                Fornitore = .GetGuid(0)
                                DialogResult = True
                            Else
                                Messaggio = My.Resources.Impossibile_proseguire & _
                                            ". " & _
                                            My.Resources.Errore_durante_la_lettura_della_tabella & " Fornitori"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(Messaggio, CType((MsgBoxStyle.Critical + MsgBoxStyle.OkOnly), MsgBoxStyle), My.Resources.Attenzione)
                                Application.DoEvents()
                                Me.ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                            End If
                            .Close()
                        End With
                    Else
                        ' Shows and logs the exception text from the re-read.
                        Messaggio = query
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(Messaggio, CType((MsgBoxStyle.Critical + MsgBoxStyle.OkOnly), MsgBoxStyle), My.Resources.Attenzione)
                        Application.DoEvents()
                        Me.ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                    End If
                End If
            End If
        Else
            ' Reached when either Open or the first SELECT failed.
            Messaggio = query
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(Messaggio, CType((MsgBoxStyle.Critical + MsgBoxStyle.OkOnly), MsgBoxStyle), My.Resources.Attenzione)
            Application.DoEvents()
            Me.ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
        End If

        ' Closes the connection opened at the start; on the success paths the reader is already
        ' closed.
        objConnection.Close()
        Return DialogResult

    End Function
#End Region
#Region "Gruppi di Supporto"
    ''' <summary>
    ''' Same lookup-or-create flow for support groups in GruppiSupporto, keyed by organization and
    ''' group description.
    ''' </summary>
    Public Function CreaAggiornaGruppoSupporto(ByVal RigaCorrente As Integer, _
               ByVal Organizzazione As System.Guid, ByVal NomeOrganizzazione As String, _
               ByRef GruppoSupporto As System.Guid, ByVal NomeGruppoSupporto As String) As Boolean
        Dim DialogResult As Boolean = False
        Dim objConnection As SqlConnection
        Dim objCommand As SqlCommand
        Dim objDataReader As SqlDataReader = Nothing

        Dim bErrore As Boolean = False
        Dim SQL As String = ""
        Dim query As String = ""
        Dim Messaggio As String = ""
        Dim SPRecord As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' A whitespace-only group name returns GUID_SISTEMA and True with no database work.
        If Trim(NomeGruppoSupporto) = "" Then
            GruppoSupporto = GUID_SISTEMA
            DialogResult = True
            Return DialogResult
        End If

        objConnection = New SqlConnection(SPRecord.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            objConnection.Open()
        Catch ex As Exception
            bErrore = True
            query = ex.Message
        End Try


        'Verifico la presenza dell'occorrenza
        SQL = "Select SIDGruppoSupporto"
        SQL = SQL & " from GruppiSupporto"
        SQL = SQL & " where SIDOrganizzazione = @SIDOrganizzazione"
        ' Plain equality on the untrimmed description within the organization.
        SQL = SQL & "   and DescrizioneGruppoSupporto = @DescrizioneGruppoSupporto"
        objCommand = New SqlCommand(SQL, objConnection)
        objCommand.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
        objCommand.Parameters.AddWithValue("@DescrizioneGruppoSupporto", NomeGruppoSupporto)
        If bErrore = False Then
            Try
                objDataReader = objCommand.ExecuteReader()
            Catch ex As Exception
                bErrore = True
                query = ex.Message
            End Try
        End If
        If Not (bErrore = True) Then
            With objDataReader
                ' Only the first matching row is used.
                If .HasRows Then
                    .Read()
                    GruppoSupporto = .GetGuid(0)
                    DialogResult = True
                End If
                ' The reader has to be closed before the creation step and the second query reuse
                ' this connection.
                .Close()
            End With

            If DialogResult = False Then
                ' For organization "OrgA" and group "G1", the info line is the resource text
                ' followed by " OrgA\G1.".
                Messaggio = My.Resources.Creazione_fornitore & " " & _
                            NomeOrganizzazione & "\" & _
                            NomeGruppoSupporto & "."
                Me.ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Messaggio)
                ' GUID_NULLO fills the group slot and two more identifier slots, and three empty
                ' strings fill the text slots; the outcome is checked via ErroreProcedura.
                SPRecord.SPGruppoSupportoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, GUID_NULLO, _
                                                       NomeGruppoSupporto, False, _
                                                       "", "", _
                                                       "")
                If (SPRecord.ErroreProcedura) Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(SPRecord.DescrizioneErrore, CType((MsgBoxStyle.Critical + MsgBoxStyle.OkOnly), MsgBoxStyle), My.Resources.Attenzione)
                    Application.DoEvents()
                    Me.ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SPRecord.DescrizioneErrore)
                Else
                    'Leggo il codice generato
                    objCommand = New SqlCommand(SQL, objConnection)
                    objCommand.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
                    objCommand.Parameters.AddWithValue("@DescrizioneGruppoSupporto", NomeGruppoSupporto)
                    Try
                        objDataReader = objCommand.ExecuteReader()
                    Catch ex As Exception
                        bErrore = True
                        query = ex.Message
                    End Try
                    If Not (bErrore = True) Then
                        With objDataReader
                            If .HasRows Then
                                .Read()
                                GruppoSupporto = .GetGuid(0)
                                DialogResult = True
                            Else
                                ' The procedure succeeded but the group cannot be found by its
                                ' description; the message names the table and the result stays
                                ' False.
                                Messaggio = My.Resources.Impossibile_proseguire & _
                                            ". " & _
                                            My.Resources.Errore_durante_la_lettura_della_tabella & " GruppiSupporto"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(Messaggio, CType((MsgBoxStyle.Critical + MsgBoxStyle.OkOnly), MsgBoxStyle), My.Resources.Attenzione)
                                Application.DoEvents()
                                Me.ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                            End If
                            .Close()
                        End With
                    Else
                        Messaggio = query
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(Messaggio, CType((MsgBoxStyle.Critical + MsgBoxStyle.OkOnly), MsgBoxStyle), My.Resources.Attenzione)
                        Application.DoEvents()
                        Me.ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
                    End If
                End If
            End If
        Else
            ' Reports the Open or first-query exception message.
            Messaggio = query
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(Messaggio, CType((MsgBoxStyle.Critical + MsgBoxStyle.OkOnly), MsgBoxStyle), My.Resources.Attenzione)
            Application.DoEvents()
            Me.ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Messaggio)
        End If

        ' Closes the connection on every path that opened one; the result is True only when
        ' GruppoSupporto holds a found or newly read GUID.
        objConnection.Close()
        Return DialogResult

    End Function
#End Region

#End Region

End Class
