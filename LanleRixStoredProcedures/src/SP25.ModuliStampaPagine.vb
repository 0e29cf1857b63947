' Wraps five SQL Server stored procedures: two for print forms, two for their pages, and one for
' documents attached to hardware models. Each method follows the same sequence. It resolves the
' procedure name from Me.Schema by a CodiceOggetto25 code, opens a connection and uses sysobjects
' to confirm that the procedure exists in dbo. It then runs the procedure with an InputOutput
' @Ritorno plus its own parameters. No method returns a value; results are left in the shared
' members ErroreFunzione, NumeroErrore and StringaErrore, so a caller must read them right after a
' call and before starting another.
Imports System.Data.SqlClient
Partial Public Class SP25

    ''' <summary>
    ''' Deletes one page of a print form by sending the form and page identifiers to the page-delete
    ''' procedure. Success leaves NumeroErrore 1, ErroreFunzione False and StringaErrore holding the
    ''' object-deleted text; every other outcome is one of the codes mapped in the Select Case
    ''' below.
    ''' </summary>
    Friend Sub ModuliStampaEliminaPagina(Server As String, DataBase As String,
                                         SIDModuloStampa As Guid, SIDPagina As Guid)
        ' The same name is used twice: wrapped in [dbo].[...] for the existence check, and bare as
        ' the CommandText of the stored-procedure call made further down.
        NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto25.SPModuloStampaPaginaElimina).NomeOggetto
        ' ErroreFunzione and NumeroErrore are reset before any work, so a flag or code left by an
        ' earlier call on this instance is not taken as this call's result. StringaErrore is not
        ' cleared here; it is only overwritten later on.
        ErroreFunzione = False
        NumeroErrore = 0
        ' If Open throws, the exception text goes to StringaErrore and NumeroErrore stays 0,
        ' unlike the 1001 that is set when the procedure call itself throws.
        Dim Cn As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Cn.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        ' Leaving here skips Cn.Close, and nothing is lost by that because the connection never
        ' opened.
        If ErroreFunzione Then Exit Sub
        ' object_id returns the id of the named object or NULL, so this query yields one
        ' sysobjects row when the procedure is installed and no rows otherwise.
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        Dim Cmd As New SqlCommand(StringaSQL, Cn)
        ' Example: a NomeComando of Abc becomes the value [dbo].[Abc], which object_id resolves in
        ' the dbo schema of the connected database.
        Cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
        Try
            ' If the probe query throws, ErroreFunzione is set, and that skips both the row check
            ' and the procedure call.
            TabellaSQL = Cmd.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreFunzione Then
            With TabellaSQL
                ' No rows means the procedure is absent from this database. That case is reported
                ' with the not-available-for-this-version text, NumeroErrore stays 0 and no call
                ' is attempted. When rows exist, StringaErrore is cleared before continuing.
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the connection is used again, because a
                ' SqlConnection allows only one open reader at a time unless multiple active
                ' result sets are enabled.
                .Close()
            End With
        End If
        If Not ErroreFunzione Then
            Try
                ' Cmd is replaced by a command that runs NomeComando as a stored procedure on the
                ' still-open connection. The probe command and its @NomeOggetto parameter play no
                ' further part.
                Cmd = New SqlCommand(NomeComando, Cn)
                Cmd.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                ' @Ritorno is preset to 0 and made InputOutput so the procedure can write its
                ' outcome code back. If the procedure never assigns it, the 0 survives and is read
                ' below as a failure with the unspecified-error text and [0].
                NomeParametroSQL = "@Ritorno"
                ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                Cmd.Parameters(NomeParametroSQL).Value = 0
                Cmd.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                ' SqlClient binds stored-procedure parameters by name, so these names must match
                ' the procedure's declared parameters; the order of the Add calls does not matter.
                NomeParametroSQL = "@SIDModuloStampa"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Cmd.Parameters(NomeParametroSQL).Value = SIDModuloStampa
                NomeParametroSQL = "@SIDPagina"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Cmd.Parameters(NomeParametroSQL).Value = SIDPagina
                Try
                    ' Any exception from the call, including an error raised inside the procedure,
                    ' is reported as NumeroErrore 1001 with the exception text, and reading
                    ' @Ritorno is then skipped.
                    Cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    ' The output value arrives as a boxed SmallInt, and CInt widens it to the
                    ' Integer held in NumeroErrore.
                    NumeroErrore = CInt(Cmd.Parameters("@Ritorno").Value)
                    ' Sign rule: any positive code is success, and zero or a negative code is
                    ' failure. Example: 1 gives ErroreFunzione False, while -4 gives True with the
                    ' object-does-not-exist text.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' For page deletion, -5 reports a failure while deleting the items associated
                    ' with the page, and -4 reports that the page does not exist.
                    Select Case NumeroErrore
                        Case 1
                            StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -5
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Errori_durante_l_eliminazione_degli_elementi_associati_alla_pagina
                        Case -4
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        ' Codes without their own case get the generic text with the procedure
                        ' name and code appended. For a procedure named Abc returning -9,
                        ' StringaErrore ends with (Abc [-9]). A positive unmapped code such as 3
                        ' still leaves ErroreFunzione False, with this generic text in
                        ' StringaErrore.
                        Case Else
                            StringaErrore = My.Resources.Errore_non_specificato
                            StringaErrore += " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
        End If
        ' Reached after the probe and the call, whether they succeeded or failed, so the
        ' connection is closed before the caller reads the result members.
        Cn.Close()
    End Sub
    ''' <summary>
    ''' Creates or updates a page of a print form through the create-or-modify procedure, which
    ''' chooses between the two. It reports 1 for a created page and 2 for a modified one, and both
    ''' count as success under the positive-code rule.
    ''' </summary>
    Friend Sub ModuliStampaNuovaPagina(Server As String, DataBase As String,
                                       SIDModuloStampa As Guid, SIDPagina As Guid, DescrizionePagina As String)
        NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto25.SPModuloStampaPaginaCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Cn As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Cn.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        ' Same early exit as in the other methods: ErroreFunzione is True, NumeroErrore is 0 and
        ' StringaErrore holds the Open exception text.
        If ErroreFunzione Then Exit Sub
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        Dim Cmd As New SqlCommand(StringaSQL, Cn)
        Cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = Cmd.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If
        If Not ErroreFunzione Then
            Try
                ' The stored-procedure command is built only after the existence probe passed;
                ' otherwise ErroreFunzione already holds the not-available result.
                Cmd = New SqlCommand(NomeComando, Cn)
                Cmd.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                NomeParametroSQL = "@Ritorno"
                ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                Cmd.Parameters(NomeParametroSQL).Value = 0
                Cmd.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                NomeParametroSQL = "@SIDModuloStampa"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Cmd.Parameters(NomeParametroSQL).Value = SIDModuloStampa
                NomeParametroSQL = "@SIDPagina"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Cmd.Parameters(NomeParametroSQL).Value = SIDPagina
                NomeParametroSQL = "@DescrizionePagina"
                ' A VarChar parameter is declared without an explicit size here, and SqlClient
                ' then sizes it from the string value supplied.
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Cmd.Parameters(NomeParametroSQL).Value = DescrizionePagina
                Try
                    Cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    NumeroErrore = CInt(Cmd.Parameters("@Ritorno").Value)
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' Code 1 means created and 2 means modified. -1 and -2 share the generic
                    ' execution-error text, and -5 and -4 share the object-does-not-exist text.
                    Select Case NumeroErrore
                        Case 1
                            StringaErrore = My.Resources.Oggetto_creato_correttamente
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case 2
                            StringaErrore = My.Resources.Oggetto_modificato_correttamente
                        Case -2
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        ' -6 is the code specific to pages and is reported with the text saying
                        ' the form's dimensions are not yet set. In this file,
                        ' ModuliStampaNuovoModuloStampa is the method that sends PaginaWidth and
                        ' PaginaHeight.
                        Case -6
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Le_dimensioni_del_modulo_non_sono_ancora_state_impostate
                        Case -5
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case -4
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        Case Else
                            StringaErrore = My.Resources.Errore_non_specificato
                            StringaErrore += " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
        End If
        Cn.Close()
    End Sub
    Friend Sub ModuliStampaEliminaModuloStampa(Server As String, DataBase As String, SIDModuloStampa As Guid)
        NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto25.SPModuloStampaElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Cn As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Cn.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione Then Exit Sub
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        Dim Cmd As New SqlCommand(StringaSQL, Cn)
        Cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = Cmd.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If
        If Not ErroreFunzione Then
            Try
                Cmd = New SqlCommand(NomeComando, Cn)
                Cmd.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                NomeParametroSQL = "@Ritorno"
                ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                Cmd.Parameters(NomeParametroSQL).Value = 0
                Cmd.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                NomeParametroSQL = "@SIDModuloStampa"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Cmd.Parameters(NomeParametroSQL).Value = SIDModuloStampa
                Try
                    Cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    ' As in the other methods, the value is read only when ExecuteNonQuery did not
                    ' throw; after an exception NumeroErrore keeps 1001.
                    NumeroErrore = CInt(Cmd.Parameters("@Ritorno").Value)
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' The same numbers mean different failures in different procedures, so each
                    ' method keeps its own mapping. Here -5 is not-exists and -4 reports that the
                    ' form still has at least one child object.
                    Select Case NumeroErrore
                        Case 1
                            StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -5
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case -4
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_ha_almeno_un_oggetto_figlio
                        Case -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        Case Else
                            StringaErrore = My.Resources.Errore_non_specificato
                            StringaErrore += " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
        End If
        Cn.Close()
    End Sub

    ''' <summary>
    ''' Creates or modifies a print form with its description, type and page size. The procedure
    ''' returns 1 for creation and 2 for modification, and both are success.
    ''' </summary>
    Friend Sub ModuliStampaNuovoModuloStampa(Server As String, DataBase As String,
                                             SIDModuloStampa As Guid, DescrizioneModuloStampa As String, TipoModulo As Short,
                                             PaginaWidth As Integer, PaginaHeight As Integer)
        NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto25.SPModuloStampaCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Cn As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Cn.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione Then Exit Sub
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        Dim Cmd As New SqlCommand(StringaSQL, Cn)
        Cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = Cmd.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If
        If Not ErroreFunzione Then
            Try
                Cmd = New SqlCommand(NomeComando, Cn)
                Cmd.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                NomeParametroSQL = "@Ritorno"
                ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                Cmd.Parameters(NomeParametroSQL).Value = 0
                Cmd.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                NomeParametroSQL = "@SIDModuloStampa"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Cmd.Parameters(NomeParametroSQL).Value = SIDModuloStampa
                NomeParametroSQL = "@DescrizioneModuloStampa"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Cmd.Parameters(NomeParametroSQL).Value = DescrizioneModuloStampa
                NomeParametroSQL = "@TipoModulo"
                TipoParametroSQL = SqlDbType.SmallInt
                ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' TipoModulo is a Short sent as SmallInt, and PaginaWidth and PaginaHeight are
                ' Integer values sent as Int, so each .NET type matches the declared SQL type.
                Cmd.Parameters(NomeParametroSQL).Value = TipoModulo
                NomeParametroSQL = "@PaginaWidth"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Cmd.Parameters(NomeParametroSQL).Value = PaginaWidth
                NomeParametroSQL = "@PaginaHeight"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Cmd.Parameters(NomeParametroSQL).Value = PaginaHeight
                Try
                    Cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    NumeroErrore = CInt(Cmd.Parameters("@Ritorno").Value)
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' This procedure's mapping has no -5 or -6 case, so those codes fall to Case
                    ' Else with the name and code appended.
                    Select Case NumeroErrore
                        Case 1
                            StringaErrore = My.Resources.Oggetto_creato_correttamente
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case 2
                            StringaErrore = My.Resources.Oggetto_modificato_correttamente
                        Case -2
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -4
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        Case Else
                            StringaErrore = My.Resources.Errore_non_specificato
                            StringaErrore += " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
        End If
        Cn.Close()
    End Sub

    ''' <summary>
    ''' Removes a document from a hardware model. The organisation, hardware type, producer, model
    ''' and document identifiers are all sent to the procedure together.
    ''' </summary>
    Friend Sub EliminaDocumentoDaModelloHardware(Server As String, DataBase As String, SIDOrganizzazione As Guid, SIDTipoHardware As Guid, SIDProduttoreHardware As Guid, SIDModelloHardware As Guid, SIDDocumento As Guid)
        NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto25.SPDocumentoModelloHardwareElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Cn As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Cn.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione Then Exit Sub
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        Dim Cmd As New SqlCommand(StringaSQL, Cn)
        Cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = Cmd.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If
        If Not ErroreFunzione Then
            Try
                Cmd = New SqlCommand(NomeComando, Cn)
                Cmd.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                NomeParametroSQL = "@Ritorno"
                ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                Cmd.Parameters(NomeParametroSQL).Value = 0
                Cmd.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                ' The organisation identifier is sent along with the hardware identifiers; the -4
                ' and -5 codes below report on the organisation itself.
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Cmd.Parameters(NomeParametroSQL).Value = SIDOrganizzazione
                NomeParametroSQL = "@SIDTipoHardware"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Cmd.Parameters(NomeParametroSQL).Value = SIDTipoHardware

                NomeParametroSQL = "@SIDProduttoreHardware"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Cmd.Parameters(NomeParametroSQL).Value = SIDProduttoreHardware
                NomeParametroSQL = "@SIDModelloHardware"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Cmd.Parameters(NomeParametroSQL).Value = SIDModelloHardware

                NomeParametroSQL = "@SIDDocumento"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Cmd.Parameters(NomeParametroSQL).Value = SIDDocumento
                Try
                    Cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    ' A positive value means the document was removed. Zero, a negative value or a
                    ' value without its own case falls through the same rules as in the other
                    ' methods.
                    NumeroErrore = CInt(Cmd.Parameters("@Ritorno").Value)
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' -4 reports that the organisation is not present and -5 that it is read-only.
                    ' -6 is the not-exists code here, a number that means a different failure in
                    ' ModuliStampaNuovaPagina.
                    Select Case NumeroErrore
                        Case 1
                            StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -6
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case -5
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                        Case -4
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                        Case -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        Case Else
                            StringaErrore = My.Resources.Errore_non_specificato
                            StringaErrore += " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
        End If
        ' Closes the connection after the probe and the call, as the other methods do, before the
        ' caller reads ErroreFunzione, NumeroErrore and StringaErrore.
        Cn.Close()
    End Sub

End Class
