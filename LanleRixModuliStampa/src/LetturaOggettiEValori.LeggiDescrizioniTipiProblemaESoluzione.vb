' Looks up printable texts for a report: hardware model details, call type code and description,
' three flag descriptions, three levels of problem type, a suspension and a solution type, each
' read from its own table by organization and key GUIDs. Most readers first compare the key with a
' sentinel GUID and return a resource text or an empty string without touching the database.
' Otherwise each opens its own SqlConnection from StoredProcedure.StringaConnessione, builds a
' SELECT by concatenating the GUID texts, and trims the first returned row into ByRef outputs. A
' failed Open or ExecuteReader is caught and its message becomes the output, and an empty result
' yields the key's GUID text. Two dispatchers compare the database version with 3.5.0 to choose
' between the older Guasto/Riparazione tables and the newer TipiProblema1/TipiSoluzione1 tables.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Partial Module LetturaOggettiEValori

    ''' <summary>
    ''' Fills the three model outputs for a printed report. A GUID_SISTEMA hardware model gives
    ''' placeholder text. A failed open or query puts the exception message in all three outputs. No
    ''' matching row puts the model GUID text in all three. Otherwise the outputs hold the trimmed
    ''' columns.
    ''' </summary>
    Public Sub LeggiDescrizioneModelloHardware300(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As String, _
                                                ByVal SIDOrganizzazione As Guid, ByVal SIDTipoHardware As Guid, ByVal SIDProduttoreHardware As Guid, ByVal SIDModelloHardware As Guid, _
                                                ByRef DescrizioneModello As String, ByRef PartNumber As String, ByRef NoteModello As String)

        ' Each call creates, opens and closes its own connection and reader, and no connection or
        ' reader is shared between the readers in this module, so they can be called in any order.
        Dim ConnessioneAlDatabase As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        ' ErroreDurante gates every later step: once the open or the query fails, the rest is
        ' skipped and the outputs keep the exception message set in the Catch.
        Dim ErroreDurante As Boolean = False
        Dim Query As String = ""
        ' The timeout arrives here as a String, while the other readers pass a Short; in this
        ' method it is used only by the SP constructor, whose connection string is built below.
        Dim StoredProcedure As New SP(ConnectionTimeOut)

        ' The test is on the model, not the hardware type. A GUID_SISTEMA model gets the
        ' placeholder, and no connection is opened.
        If SIDModelloHardware = GUID_SISTEMA Then
            DescrizioneModello = My.Resources.Modello_non_definito
            PartNumber = ""
            NoteModello = ""
            Exit Sub
        End If

        ' The connection object is built outside the Try, so only Open is guarded; an exception
        ' while building the connection string or the SqlConnection leaves the method instead of
        ' filling the outputs.
        ConnessioneAlDatabase = New SqlConnection(StoredProcedure.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneAlDatabase.Open()
        Catch ex As Exception
            ErroreDurante = True
            DescrizioneModello = ex.Message
            PartNumber = ex.Message
            NoteModello = ex.Message
        End Try
        ' The Close at the end sits inside this branch, so it runs only when Open succeeded.
        If Not ErroreDurante Then
            Query = "Select DescrizioneModello, PartNumber, NoteModello"
            Query &= " from ModelliHardware"
            ' Each key is written into the SQL text as the Guid's default ToString form, 36
            ' characters with hyphens, inside single quotes; all four keys must match for a row to
            ' come back.
            Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query &= "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
            Query &= "   and SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
            Query &= "   and SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"


            Comando = New SqlCommand(Query, ConnessioneAlDatabase)
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                ErroreDurante = True
                DescrizioneModello = ex.Message
                PartNumber = ex.Message
                NoteModello = ex.Message
            End Try
            If Not ErroreDurante Then
                With Lettore
                    ' Only the first row is read, so if several rows match the four keys the
                    ' others are ignored. GetString lies outside both Try blocks, so a NULL column
                    ' raises an exception to the caller instead of becoming output text.
                    If .HasRows Then
                        .Read()
                        DescrizioneModello = Trim(.GetString(0))
                        PartNumber = Trim(.GetString(1))
                        NoteModello = Trim(.GetString(2))
                    Else
                        ' The model GUID text stands in for all three values, so the report shows
                        ' the key rather than a blank even in the part number and notes fields.
                        DescrizioneModello = SIDModelloHardware.ToString
                        PartNumber = SIDModelloHardware.ToString
                        NoteModello = SIDModelloHardware.ToString
                    End If
                    ' The reader is closed before its connection, and both closes run in the found
                    ' and the not-found branches alike.
                    .Close()
                End With
            End If
            ConnessioneAlDatabase.Close()
        End If
    End Sub
    ''' <summary>
    ''' Reads the code and description of a call type for an organization from TipiChiamata. Unlike
    ''' the other readers it has no GUID_SISTEMA shortcut, so every key goes to the database; an
    ''' empty result puts the call type GUID text in both outputs, and a failed open or query puts
    ''' the exception message in both.
    ''' </summary>
    Public Sub LeggiDatiTipoChiamata(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                                    ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, _
                                    ByRef CodiceTipoChiamata As String, ByRef DescrizioneTipoChiamata As String)

        Dim ConnessioneAlDatabase As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing

        Dim ErroreDurante As Boolean = False
        Dim Query As String = ""
        Dim StoredProcedure As New SP(ConnectionTimeOut)
        ConnessioneAlDatabase = New SqlConnection(StoredProcedure.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneAlDatabase.Open()
        Catch ex As Exception
            ErroreDurante = True
            DescrizioneTipoChiamata = ex.Message
            CodiceTipoChiamata = ex.Message
        End Try
        If Not ErroreDurante Then
            ' The column order in this SELECT fixes the ordinals read below: ordinal 0 is the code
            ' and ordinal 1 the description.
            Query = "Select CodiceTipoChiamata, DescrizioneTipoChiamata"
            Query &= " from TipiChiamata"
            Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"

            Comando = New SqlCommand(Query, ConnessioneAlDatabase)
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                ErroreDurante = True
                CodiceTipoChiamata = ex.Message
                DescrizioneTipoChiamata = ex.Message
            End Try
            If Not ErroreDurante Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        CodiceTipoChiamata = .GetString(0).Trim()
                        DescrizioneTipoChiamata = .GetString(1).Trim()
                    Else
                        CodiceTipoChiamata = SIDTipoChiamata.ToString
                        DescrizioneTipoChiamata = SIDTipoChiamata.ToString
                    End If
                    .Close()
                End With
            End If
            ConnessioneAlDatabase.Close()
        End If
    End Sub


    ''' <summary>
    ''' Reads a first-flag description for an organization from TipiFlag1. A GUID_SISTEMA key yields
    ''' the Flag_non_definito resource, an unknown key yields its own GUID text, and a failed open
    ''' or query yields the exception message. LeggiDescrizioneFlag2 and LeggiDescrizioneFlag3
    ''' repeat these steps against their own tables with the same resource text.
    ''' </summary>
    Public Sub LeggiDescrizioneFlag1(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                                     ByVal SIDOrganizzazione As Guid, ByVal SIDFlag1 As Guid, _
                                     ByRef DescrizioneFlag1 As String)
        Dim ConnessioneAlDatabase As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim ErroreDurante As Boolean = False
        Dim Query As String = ""
        Dim StoredProcedure As New SP(ConnectionTimeOut)
        ' The sentinel test comes before the connection is built, so the placeholder case needs no
        ' database at all.
        If SIDFlag1 = GUID_SISTEMA Then
            DescrizioneFlag1 = My.Resources.Flag_non_definito
            Exit Sub
        End If
        ConnessioneAlDatabase = New SqlConnection(StoredProcedure.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneAlDatabase.Open()
        Catch ex As Exception
            ErroreDurante = True
            DescrizioneFlag1 = ex.Message
        End Try
        If Not ErroreDurante Then
            Query = "Select DescrizioneFlag1"
            Query &= " from TipiFlag1"
            Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' The organization key scopes the lookup, so the same flag GUID stored under another
            ' organization is treated as not found and prints as its GUID text.
            Query &= "   and SIDFlag1 = '" & SIDFlag1.ToString & "'"

            Comando = New SqlCommand(Query, ConnessioneAlDatabase)
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                ErroreDurante = True
                DescrizioneFlag1 = ex.Message
            End Try
            If Not ErroreDurante Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        DescrizioneFlag1 = Trim(.GetString(0))
                    Else
                        DescrizioneFlag1 = SIDFlag1.ToString
                    End If

                    .Close()
                End With
            End If
            ConnessioneAlDatabase.Close()
        End If
    End Sub
    ''' <summary>
    ''' Same lookup as LeggiDescrizioneFlag1, keyed by SIDFlag2 on TipiFlag2; a change to the flag
    ''' rules has to be repeated in all three flag readers to keep their outputs consistent.
    ''' </summary>
    Public Sub LeggiDescrizioneFlag2(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                                     ByVal SIDOrganizzazione As Guid, ByVal SIDFlag2 As Guid, _
                                     ByRef DescrizioneFlag2 As String)
        Dim ConnessioneAlDatabase As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim ErroreDurante As Boolean = False
        Dim Query As String = ""
        Dim StoredProcedure As New SP(ConnectionTimeOut)
        If SIDFlag2 = GUID_SISTEMA Then
            DescrizioneFlag2 = My.Resources.Flag_non_definito
            Exit Sub
        End If
        ConnessioneAlDatabase = New SqlConnection(StoredProcedure.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneAlDatabase.Open()
        Catch ex As Exception
            ErroreDurante = True
            DescrizioneFlag2 = ex.Message
        End Try
        If Not ErroreDurante Then
            Query = "Select DescrizioneFlag2"
            Query &= " from TipiFlag2"
            Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query &= "   and SIDFlag2 = '" & SIDFlag2.ToString & "'"

            Comando = New SqlCommand(Query, ConnessioneAlDatabase)
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                ErroreDurante = True
                DescrizioneFlag2 = ex.Message
            End Try
            If Not ErroreDurante Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        DescrizioneFlag2 = Trim(.GetString(0))
                    Else
                        DescrizioneFlag2 = SIDFlag2.ToString
                    End If

                    .Close()
                End With
            End If
            ConnessioneAlDatabase.Close()
        End If
    End Sub
    ''' <summary>
    ''' Third flag reader, identical in steps to the first two but reading DescrizioneFlag3 from
    ''' TipiFlag3.
    ''' </summary>
    Public Sub LeggiDescrizioneFlag3(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                                     ByVal SIDOrganizzazione As Guid, ByVal SIDFlag3 As Guid, _
                                     ByRef DescrizioneFlag3 As String)
        Dim ConnessioneAlDatabase As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim ErroreDurante As Boolean = False
        Dim Query As String = ""
        Dim StoredProcedure As New SP(ConnectionTimeOut)
        If SIDFlag3 = GUID_SISTEMA Then
            DescrizioneFlag3 = My.Resources.Flag_non_definito
            Exit Sub
        End If
        ConnessioneAlDatabase = New SqlConnection(StoredProcedure.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneAlDatabase.Open()
        Catch ex As Exception
            ErroreDurante = True
            DescrizioneFlag3 = ex.Message
        End Try
        If Not ErroreDurante Then
            Query = "Select DescrizioneFlag3"
            Query &= " from TipiFlag3"
            Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query &= "   and SIDFlag3 = '" & SIDFlag3.ToString & "'"

            Comando = New SqlCommand(Query, ConnessioneAlDatabase)
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                ErroreDurante = True
                DescrizioneFlag3 = ex.Message
            End Try
            If Not ErroreDurante Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        DescrizioneFlag3 = Trim(.GetString(0))
                    Else
                        DescrizioneFlag3 = SIDFlag3.ToString
                    End If

                    .Close()
                End With
            End If
            ConnessioneAlDatabase.Close()
        End If
    End Sub
    Public Sub LeggiDescrizioneTipoProblema1(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                                             ByVal VersioneDatabase As Version, _
                                             ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByRef DescrizioneTipoProblema1 As String)
        If VersioneDatabase < New Version(3, 5, 0) Then
            LeggiDescrizioneGuasto250(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, DescrizioneTipoProblema1)
        Else
            LeggiDescrizioneTipoProblema1350(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, DescrizioneTipoProblema1)
        End If
    End Sub

    ''' <summary>
    ''' Older-schema reader for the first problem level, reading DescrizioneGuasto from TipiGuasto.
    ''' A GUID_SISTEMA key gives the Guasto_non_definito resource, while the newer reader gives
    ''' Tipo_di_problema_predefinito for the same key, so the sentinel's printed text depends on the
    ''' version chosen by LeggiDescrizioneTipoProblema1.
    ''' </summary>
    Public Sub LeggiDescrizioneGuasto250(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                                       ByVal SIDOrganizzazione As Guid, ByVal SIDGuasto As Guid, _
                                       ByRef DescrizioneGuasto As String)
        Dim ConnessioneAlDatabase As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim ErroreDurante As Boolean = False
        Dim Query As String = ""
        Dim StoredProcedure As New SP(ConnectionTimeOut)
        If SIDGuasto = GUID_SISTEMA Then
            DescrizioneGuasto = My.Resources.Guasto_non_definito
            Exit Sub
        End If
        ConnessioneAlDatabase = New SqlConnection(StoredProcedure.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneAlDatabase.Open()
        Catch ex As Exception
            ErroreDurante = True
            DescrizioneGuasto = ex.Message
        End Try
        If Not ErroreDurante Then
            Query = "Select DescrizioneGuasto"
            Query &= " from TipiGuasto"
            Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query &= "   and SIDGuasto = '" & SIDGuasto.ToString & "'"

            Comando = New SqlCommand(Query, ConnessioneAlDatabase)
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                ErroreDurante = True
                DescrizioneGuasto = ex.Message
            End Try
            If Not ErroreDurante Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        DescrizioneGuasto = Trim(.GetString(0))
                    Else
                        ' The fallback is the key text, so a report against the older schema shows
                        ' the raw GUID for any key missing from TipiGuasto.
                        DescrizioneGuasto = SIDGuasto.ToString
                    End If

                    .Close()
                End With
            End If
            ConnessioneAlDatabase.Close()
        End If
    End Sub
    ''' <summary>
    ''' Newer-schema counterpart of LeggiDescrizioneGuasto250, with the same parameters, shortcut
    ''' and fallbacks, reading DescrizioneTipoProblema1 from TipiProblema1.
    ''' </summary>
    Public Sub LeggiDescrizioneTipoProblema1350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                                                ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, _
                                                ByRef DescrizioneTipoProblema1 As String)
        Dim ConnessioneAlDatabase As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim ErroreDurante As Boolean = False
        Dim Query As String = ""
        Dim StoredProcedure As New SP(ConnectionTimeOut)
        If SIDTipoProblema1 = GUID_SISTEMA Then
            DescrizioneTipoProblema1 = My.Resources.Tipo_di_problema_predefinito
            Exit Sub
        End If
        ConnessioneAlDatabase = New SqlConnection(StoredProcedure.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneAlDatabase.Open()
        Catch ex As Exception
            ErroreDurante = True
            DescrizioneTipoProblema1 = ex.Message
        End Try
        If Not ErroreDurante Then
            Query = "Select DescrizioneTipoProblema1"
            Query &= " from TipiProblema1"
            Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"

            Comando = New SqlCommand(Query, ConnessioneAlDatabase)
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                ErroreDurante = True
                DescrizioneTipoProblema1 = ex.Message
            End Try
            If Not ErroreDurante Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        DescrizioneTipoProblema1 = Trim(.GetString(0))
                    Else
                        DescrizioneTipoProblema1 = SIDTipoProblema1.ToString
                    End If

                    .Close()
                End With
            End If
            ConnessioneAlDatabase.Close()
        End If
    End Sub
    ''' <summary>
    ''' Reads a second-level problem description. The row must match the organization, the parent
    ''' first-level key and this key, so a second-level GUID paired with the wrong parent finds no
    ''' row and prints its own GUID text. Only SIDTipoProblema2 is tested against GUID_SISTEMA; a
    ''' sentinel parent with a real child still queries the database.
    ''' </summary>
    Public Sub LeggiDescrizioneTipoProblema2(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                                             ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, _
                                             ByRef DescrizioneTipoProblema2 As String)
        Dim ConnessioneAlDatabase As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim ErroreDurante As Boolean = False
        Dim Query As String = ""
        Dim StoredProcedure As New SP(ConnectionTimeOut)
        If SIDTipoProblema2 = GUID_SISTEMA Then
            DescrizioneTipoProblema2 = My.Resources.Tipo_di_problema_predefinito
            Exit Sub
        End If
        ConnessioneAlDatabase = New SqlConnection(StoredProcedure.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneAlDatabase.Open()
        Catch ex As Exception
            ErroreDurante = True
            DescrizioneTipoProblema2 = ex.Message
        End Try
        If Not ErroreDurante Then
            Query = "Select DescrizioneTipoProblema2"
            Query &= " from TipiProblema2"
            Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            Query &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"

            Comando = New SqlCommand(Query, ConnessioneAlDatabase)
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                ErroreDurante = True
                DescrizioneTipoProblema2 = ex.Message
            End Try
            If Not ErroreDurante Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        DescrizioneTipoProblema2 = Trim(.GetString(0))
                    Else
                        ' The fallback shows only the second-level GUID, not the parent key whose
                        ' mismatch may have caused the empty result.
                        DescrizioneTipoProblema2 = SIDTipoProblema2.ToString
                    End If

                    .Close()
                End With
            End If
            ConnessioneAlDatabase.Close()
        End If
    End Sub
    ''' <summary>
    ''' Third level of the same problem hierarchy, filtered by all three problem keys plus the
    ''' organization; as at the second level, only its own key is checked for GUID_SISTEMA before
    ''' the query.
    ''' </summary>
    Public Sub LeggiDescrizioneTipoProblema3(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                                             ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, _
                                             ByRef DescrizioneTipoProblema3 As String)
        Dim ConnessioneAlDatabase As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim ErroreDurante As Boolean = False
        Dim Query As String = ""
        Dim StoredProcedure As New SP(ConnectionTimeOut)
        If SIDTipoProblema3 = GUID_SISTEMA Then
            DescrizioneTipoProblema3 = My.Resources.Tipo_di_problema_predefinito
            Exit Sub
        End If
        ConnessioneAlDatabase = New SqlConnection(StoredProcedure.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneAlDatabase.Open()
        Catch ex As Exception
            ErroreDurante = True
            DescrizioneTipoProblema3 = ex.Message
        End Try
        If Not ErroreDurante Then
            Query = "Select DescrizioneTipoProblema3"
            Query &= " from TipiProblema3"
            Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            Query &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
            ' A row is returned only when the whole chain of first, second and third level keys
            ' matches, so the three keys must come from the same record.
            Query &= "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"

            Comando = New SqlCommand(Query, ConnessioneAlDatabase)
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                ErroreDurante = True
                DescrizioneTipoProblema3 = ex.Message
            End Try
            If Not ErroreDurante Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        DescrizioneTipoProblema3 = Trim(.GetString(0))
                    Else
                        DescrizioneTipoProblema3 = SIDTipoProblema3.ToString
                    End If

                    .Close()
                End With
            End If
            ConnessioneAlDatabase.Close()
        End If
    End Sub
    ''' <summary>
    ''' Reads a suspension description, with two shortcuts before any connection: a GUID_NULLO key
    ''' or a DATA_DUMMY date gives an empty string, and a GUID_SISTEMA key gives the
    ''' Sospensione_amministrativa resource. The date is used only in that first test and never
    ''' reaches the query.
    ''' </summary>
    Public Sub LeggiDescrizioneSospensione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                                           ByVal SIDOrganizzazione As Guid, ByVal SIDSospensione As Guid, ByVal DataSospensione As Date, _
                                           ByRef DescrizioneSospensione As String)
        Dim ConnessioneAlDatabase As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim ErroreDurante As Boolean = False
        Dim Query As String = ""
        Dim StoredProcedure As New SP(ConnectionTimeOut)
        ' This test runs first, so a GUID_SISTEMA key paired with a DATA_DUMMY date prints as
        ' empty rather than as the resource text.
        If SIDSospensione = GUID_NULLO Or DataSospensione = DATA_DUMMY Then
            DescrizioneSospensione = ""
            Exit Sub
        End If
        If SIDSospensione = GUID_SISTEMA Then
            DescrizioneSospensione = My.Resources.Sospensione_amministrativa
            Exit Sub
        End If
        ConnessioneAlDatabase = New SqlConnection(StoredProcedure.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneAlDatabase.Open()
        Catch ex As Exception
            ErroreDurante = True
            DescrizioneSospensione = ex.Message
        End Try
        If Not ErroreDurante Then
            Query = "Select DescrizioneSospensione"
            Query &= " from TipiSospensione"
            Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' Any key reaching this query is neither GUID_NULLO nor GUID_SISTEMA, since both
            ' returned earlier.
            Query &= "   and SIDSospensione = '" & SIDSospensione.ToString & "'"

            Comando = New SqlCommand(Query, ConnessioneAlDatabase)
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                ErroreDurante = True
                DescrizioneSospensione = ex.Message
            End Try
            If Not ErroreDurante Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        DescrizioneSospensione = Trim(.GetString(0))
                    Else
                        DescrizioneSospensione = SIDSospensione.ToString
                    End If

                    .Close()
                End With
            End If
            ConnessioneAlDatabase.Close()
        End If
    End Sub
    ''' <summary>
    ''' Version dispatch for the first solution level, with the same 3.5.0 threshold and Version
    ''' comparison rules as LeggiDescrizioneTipoProblema1: below it reads TipiRiparazione, otherwise
    ''' TipiSoluzione1. DataChiusura is passed unchanged to whichever reader is chosen.
    ''' </summary>
    Public Sub LeggiDescrizioneTipoSoluzione1(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                                              ByVal VersioneDatabase As Version, _
                                              ByVal SIDOrganizzazione As Guid, ByVal SIDTipoSoluzione1 As Guid, ByVal DataChiusura As Date, ByRef DescrizioneTipoSoluzione1 As String)
        If VersioneDatabase < New Version(3, 5, 0) Then
            LeggiDescrizioneRiparazione250(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoSoluzione1, DataChiusura, DescrizioneTipoSoluzione1)
        Else
            LeggiDescrizioneTipoSoluzione1_350(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoSoluzione1, DataChiusura, DescrizioneTipoSoluzione1)
        End If
    End Sub
    ''' <summary>
    ''' Older-schema solution reader. Unlike the problem readers, a GUID_SISTEMA key yields an empty
    ''' string rather than a resource text, and so does a DataChiusura equal to DATA_DUMMY whatever
    ''' the key; the date takes no part in the query.
    ''' </summary>
    Public Sub LeggiDescrizioneRiparazione250(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                                           ByVal SIDOrganizzazione As Guid, ByVal SIDRiparazione As Guid, ByVal DataChiusura As Date, _
                                           ByRef DescrizioneRiparazione As String)
        Dim ConnessioneAlDatabase As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim ErroreDurante As Boolean = False
        Dim Query As String = ""
        Dim StoredProcedure As New SP(ConnectionTimeOut)
        ' Either condition alone is enough: a real repair key with a DATA_DUMMY closing date still
        ' prints empty, because this test runs before the connection is built.
        If SIDRiparazione = GUID_SISTEMA Or DataChiusura = DATA_DUMMY Then
            DescrizioneRiparazione = ""
            Exit Sub
        End If
        ConnessioneAlDatabase = New SqlConnection(StoredProcedure.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneAlDatabase.Open()
        Catch ex As Exception
            ErroreDurante = True
            DescrizioneRiparazione = ex.Message
        End Try
        If Not ErroreDurante Then
            Query = "Select DescrizioneRiparazione"
            Query &= " from TipiRiparazione"
            Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query &= "   and SIDRiparazione = '" & SIDRiparazione.ToString & "'"

            Comando = New SqlCommand(Query, ConnessioneAlDatabase)
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                ErroreDurante = True
                DescrizioneRiparazione = ex.Message
            End Try
            If Not ErroreDurante Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        DescrizioneRiparazione = Trim(.GetString(0))
                    Else
                        ' A missing repair row prints the repair GUID text, so an empty output
                        ' here comes only from the shortcut above, not from a failed lookup.
                        DescrizioneRiparazione = SIDRiparazione.ToString
                    End If

                    .Close()
                End With
            End If
            ConnessioneAlDatabase.Close()
        End If
    End Sub
    ''' <summary>
    ''' Newer-schema counterpart of LeggiDescrizioneRiparazione250, with the same empty-string
    ''' shortcut on GUID_SISTEMA or DATA_DUMMY and the same found, not-found and error outputs,
    ''' reading DescrizioneTipoSoluzione1 from TipiSoluzione1.
    ''' </summary>
    Public Sub LeggiDescrizioneTipoSoluzione1_350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                                           ByVal SIDOrganizzazione As Guid, ByVal SIDTipoSoluzione1 As Guid, ByVal DataChiusura As Date, _
                                           ByRef DescrizioneTipoSoluzione1 As String)
        Dim ConnessioneAlDatabase As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim ErroreDurante As Boolean = False
        Dim Query As String = ""
        Dim StoredProcedure As New SP(ConnectionTimeOut)
        If SIDTipoSoluzione1 = GUID_SISTEMA Or DataChiusura = DATA_DUMMY Then
            DescrizioneTipoSoluzione1 = ""
            Exit Sub
        End If
        ConnessioneAlDatabase = New SqlConnection(StoredProcedure.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneAlDatabase.Open()
        Catch ex As Exception
            ErroreDurante = True
            DescrizioneTipoSoluzione1 = ex.Message
        End Try
        If Not ErroreDurante Then
            Query = "Select DescrizioneTipoSoluzione1"
            Query &= " from TipiSoluzione1"
            Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' Only the organization and solution keys filter the rows; the closing date checked
            ' above is not part of the match.
            Query &= "   and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString & "'"

            Comando = New SqlCommand(Query, ConnessioneAlDatabase)
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                ErroreDurante = True
                DescrizioneTipoSoluzione1 = ex.Message
            End Try
            If Not ErroreDurante Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        DescrizioneTipoSoluzione1 = Trim(.GetString(0))
                    Else
                        DescrizioneTipoSoluzione1 = SIDTipoSoluzione1.ToString
                    End If

                    .Close()
                End With
            End If
            ConnessioneAlDatabase.Close()
        End If
    End Sub
End Module
