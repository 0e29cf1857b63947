' Looks up display data for support groups, suspensions, suppliers, contracts and several tiered
' type and cost-centre tables, and returns it to the caller through ByRef parameters. Each method
' builds a SELECT filtered by the organisation key plus the full key chain of the requested record
' and runs it on the class-wide ConnessioneSQL_internal, enlisted in TransazioneSQL_internal, so
' both must be set up before any of these is called. Only the first returned row is used, with
' text columns trimmed. No matching row yields empty strings, zeros or the dummy date. A failed
' query puts the exception message into the description output instead. Each method closes its
' reader before returning, so the next lookup can reuse the same connection.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlTypes
Imports System.Math
Imports Microsoft.VisualBasic

Partial Class OggettoMail

#Region " Private per gestione database SQLServer "

#End Region

#Region " Carica tabella secondaria "

    ''' <summary>
    ''' Fetches the description, e-mail and phone of one support group, identified by organisation,
    ''' two type levels and the group key. All three outputs are always assigned: with the data,
    ''' with blanks when no row matches, or with the error text when the query fails. This is the
    ''' only method here whose reading is wrapped in Try/Finally.
    ''' </summary>
    Private Sub CaricaDatiGruppoSupporto(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                         ByVal SIDTipoGruppoSupporto1 As SqlTypes.SqlGuid, _
                                         ByVal SIDTipoGruppoSupporto2 As SqlTypes.SqlGuid, _
                                         ByVal SIDGruppoSupporto As SqlTypes.SqlGuid, _
                                         ByRef DescrizioneGruppoSupporto As SqlTypes.SqlString, _
                                         ByRef eMailGruppoSupporto As SqlTypes.SqlString, _
                                         ByRef TelefonoGruppoSupporto As SqlTypes.SqlString)
        Dim dbCMD As SqlCommand
        Dim SQLString As String
        Dim dbREC As SqlDataReader = Nothing
        Dim pErr As Boolean = False

        SQLString = ""
        SQLString = "Select DescrizioneGruppoSupporto, eMailGruppoSupporto, TelefonoGruppoSupporto"
        SQLString &= " from GruppiSupporto"
        ' Each SqlGuid is written into the SQL as quoted GUID text, which SQL Server converts to
        ' uniqueidentifier for the comparison. All four keys must match, because a group is
        ' identified under its organisation and both type levels.
        SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQLString &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
        SQLString &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
        SQLString &= "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
        ' The command runs on the connection shared by the whole class rather than on one opened
        ' here, so the caller owns its lifetime.
        dbCMD = New SqlClient.SqlCommand(SQLString, ConnessioneSQL_internal)
        ' SqlClient refuses to execute a command on a connection with a pending local transaction
        ' unless the command carries that transaction, so this assignment is required whenever one
        ' is open.
        dbCMD.Transaction = TransazioneSQL_internal
        ' Only the execution of the query is guarded here. Errors raised later while reading the
        ' row are not caught by this block.
        Try
            dbREC = dbCMD.ExecuteReader
        Catch ex As Exception
            ' The flag skips the reading block below, where dbREC would still be Nothing after a
            ' failed ExecuteReader.
            pErr = True
            ' The error text goes into every output, so the caller sees it in the place where the
            ' group data would appear. From the outputs alone, an error cannot be told apart from
            ' real data.
            DescrizioneGruppoSupporto = ex.Message
            eMailGruppoSupporto = ex.Message
            TelefonoGruppoSupporto = ex.Message
        End Try
        If Not pErr Then
            With dbREC
                Try
                ' HasRows followed by a single Read takes the first row only. If the keys match
                ' more than one row, the others are ignored.
                If .HasRows Then
                    .Read()
                    ' GetString throws on a NULL column; the Finally below still closes the reader.
                    DescrizioneGruppoSupporto = .GetString(0).Trim
                    eMailGruppoSupporto = .GetString(1).Trim
                    TelefonoGruppoSupporto = .GetString(2).Trim
                Else
                    ' A missing group yields empty strings rather than an error, so blank output
                    ' means "not found" while a message means the query failed.
                    DescrizioneGruppoSupporto = ""
                    eMailGruppoSupporto = ""
                    TelefonoGruppoSupporto = ""
                End If
                Finally
                ' Without MARS a SqlConnection allows only one open reader at a time. Closing it
                ' here is what lets the next lookup on ConnessioneSQL_internal execute.
                .Close()
                End Try
            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns the description of one suspension type under the organisation. There is one output:
    ''' the text on success, "" when no row matches, or the exception message on failure.
    ''' </summary>
    Private Sub CaricaDatiSospensione(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                      ByVal SIDSospensione As SqlTypes.SqlGuid, _
                                      ByRef DescrizioneSospensione As SqlTypes.SqlString)
        Dim dbCMD As SqlCommand
        Dim SQLString As String
        Dim dbREC As SqlDataReader = Nothing
        Dim pErr As Boolean = False

        SQLString = ""
        SQLString = "Select DescrizioneSospensione"
        SQLString &= " from TipiSospensione"
        SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQLString &= "   and SIDSospensione = '" & SIDSospensione.ToString & "'"
        dbCMD = New SqlClient.SqlCommand(SQLString, ConnessioneSQL_internal)
        dbCMD.Transaction = TransazioneSQL_internal
        Try
            dbREC = dbCMD.ExecuteReader
        Catch ex As Exception
            pErr = True
            DescrizioneSospensione = ex.Message
        End Try
        If Not pErr Then
            With dbREC
                ' Unlike CaricaDatiGruppoSupporto, there is no Try around the reading. An
                ' exception from GetString leaves the method and reaches the caller.
                If .HasRows Then
                    .Read()
                    DescrizioneSospensione = .GetString(0).Trim
                Else
                    DescrizioneSospensione = ""
                End If
                ' Closing the reader frees the shared connection for the next command. The same
                ' step ends every method below.
                .Close()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns the description of a first-level solution type. It is the top of a three-level
    ''' chain, keyed only by organisation and its own SID.
    ''' </summary>
    Private Sub CaricaDatiTipoSoluzione1(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                         ByVal SIDTipoSoluzione1 As SqlTypes.SqlGuid, _
                                         ByRef DescrizioneTipoSoluzione1 As SqlTypes.SqlString)
        Dim dbCMD As SqlCommand
        Dim SQLString As String
        Dim dbREC As SqlDataReader = Nothing
        Dim pErr As Boolean = False

        SQLString = ""
        SQLString = "Select DescrizioneTipoSoluzione1"
        SQLString &= " from TipiSoluzione1"
        SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQLString &= "   and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString & "'"
        dbCMD = New SqlClient.SqlCommand(SQLString, ConnessioneSQL_internal)
        dbCMD.Transaction = TransazioneSQL_internal
        Try
            dbREC = dbCMD.ExecuteReader
        Catch ex As Exception
            pErr = True
            DescrizioneTipoSoluzione1 = ex.Message
        End Try
        If Not pErr Then
            With dbREC
                If .HasRows Then
                    .Read()
                    DescrizioneTipoSoluzione1 = .GetString(0).Trim
                Else
                    DescrizioneTipoSoluzione1 = ""
                End If
                .Close()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns the description of a second-level solution type. Second-level keys are only unique
    ''' beneath their first-level parent, so both SIDs are needed. For example, the same
    ''' SIDTipoSoluzione2 under two different SIDTipoSoluzione1 values selects two different rows.
    ''' </summary>
    Private Sub CaricaDatiTipoSoluzione2(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                         ByVal SIDTipoSoluzione1 As SqlTypes.SqlGuid, _
                                         ByVal SIDTipoSoluzione2 As SqlTypes.SqlGuid, _
                                         ByRef DescrizioneTipoSoluzione2 As SqlTypes.SqlString)
        Dim dbCMD As SqlCommand
        Dim SQLString As String
        Dim dbREC As SqlDataReader = Nothing
        Dim pErr As Boolean = False

        SQLString = ""
        SQLString = "Select DescrizioneTipoSoluzione2"
        SQLString &= " from TipiSoluzione2"
        SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQLString &= "   and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString & "'"
        SQLString &= "   and SIDTipoSoluzione2 = '" & SIDTipoSoluzione2.ToString & "'"
        dbCMD = New SqlClient.SqlCommand(SQLString, ConnessioneSQL_internal)
        dbCMD.Transaction = TransazioneSQL_internal
        Try
            dbREC = dbCMD.ExecuteReader
        Catch ex As Exception
            pErr = True
            DescrizioneTipoSoluzione2 = ex.Message
        End Try
        If Not pErr Then
            With dbREC
                If .HasRows Then
                    .Read()
                    DescrizioneTipoSoluzione2 = .GetString(0).Trim
                Else
                    DescrizioneTipoSoluzione2 = ""
                End If
                .Close()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns the description of a third-level solution type. The WHERE clause repeats the whole
    ''' chain, so the caller must pass the matching first- and second-level SIDs, or no row is found
    ''' and the output is "".
    ''' </summary>
    Private Sub CaricaDatiTipoSoluzione3(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                         ByVal SIDTipoSoluzione1 As SqlTypes.SqlGuid, _
                                         ByVal SIDTipoSoluzione2 As SqlTypes.SqlGuid, _
                                         ByVal SIDTipoSoluzione3 As SqlTypes.SqlGuid, _
                                         ByRef DescrizioneTipoSoluzione3 As SqlTypes.SqlString)
        Dim dbCMD As SqlCommand
        Dim SQLString As String
        Dim dbREC As SqlDataReader = Nothing
        Dim pErr As Boolean = False

        SQLString = ""
        SQLString = "Select DescrizioneTipoSoluzione3"
        SQLString &= " from TipiSoluzione3"
        SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQLString &= "   and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString & "'"
        SQLString &= "   and SIDTipoSoluzione2 = '" & SIDTipoSoluzione2.ToString & "'"
        SQLString &= "   and SIDTipoSoluzione3 = '" & SIDTipoSoluzione3.ToString & "'"
        dbCMD = New SqlClient.SqlCommand(SQLString, ConnessioneSQL_internal)
        dbCMD.Transaction = TransazioneSQL_internal
        Try
            dbREC = dbCMD.ExecuteReader
        Catch ex As Exception
            pErr = True
            DescrizioneTipoSoluzione3 = ex.Message
        End Try
        If Not pErr Then
            With dbREC
                If .HasRows Then
                    .Read()
                    DescrizioneTipoSoluzione3 = .GetString(0).Trim
                Else
                    DescrizioneTipoSoluzione3 = ""
                End If
                .Close()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Fetches a supplier's name and contact data. Only DescrizioneFornitore is a SqlString, while
    ''' the other five outputs are plain Strings filled from the same row.
    ''' </summary>
    Private Sub CaricaDatiFornitore(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                    ByVal SIDFornitore As SqlTypes.SqlGuid, _
                                    ByRef DescrizioneFornitore As SqlTypes.SqlString, _
                                    ByRef Indirizzo As String, _
                                    ByRef Telefono As String, _
                                    ByRef eMail As String, _
                                    ByRef SitoWeb As String, _
                                    ByRef NoteFornitore As String)
        Dim dbCMD As SqlCommand
        Dim SQLString As String
        Dim dbREC As SqlDataReader = Nothing
        Dim pErr As Boolean = False

        SQLString = ""
        SQLString = "Select DescrizioneFornitore, Indirizzo, Telefono, eMail, SitoWeb, NoteFornitore"
        SQLString &= " from Fornitori"
        SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQLString &= "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
        dbCMD = New SqlClient.SqlCommand(SQLString, ConnessioneSQL_internal)
        dbCMD.Transaction = TransazioneSQL_internal
        Try
            dbREC = dbCMD.ExecuteReader
        Catch ex As Exception
            pErr = True
            ' Only the description receives the error text here. The five String outputs are left
            ' with whatever value the caller passed in.
            DescrizioneFornitore = ex.Message
        End Try
        If Not pErr Then
            With dbREC
                ' On a match all six columns are read in SELECT order, so the GetString indexes 0
                ' to 5 must stay aligned with the column list above.
                If .HasRows Then
                    .Read()
                    DescrizioneFornitore = .GetString(0).Trim
                    Indirizzo = .GetString(1).Trim
                    Telefono = .GetString(2).Trim
                    eMail = .GetString(3).Trim
                    SitoWeb = .GetString(4).Trim
                    NoteFornitore = .GetString(5).Trim
                Else
                    DescrizioneFornitore = ""
                    Indirizzo = ""
                    Telefono = ""
                    eMail = ""
                    SitoWeb = ""
                    NoteFornitore = ""
                End If
                .Close()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns the description of a hardware type, the top of the type, producer and model chain
    ''' used by the next two methods.
    ''' </summary>
    Private Sub CaricaDatiTipoHardware(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                       ByVal SIDTipoHardware As SqlTypes.SqlGuid, _
                                       ByRef DescrizioneTipoHardware As SqlTypes.SqlString)
        Dim dbCMD As SqlCommand
        Dim SQLString As String
        Dim dbREC As SqlDataReader = Nothing
        Dim pErr As Boolean = False

        SQLString = ""
        SQLString = "Select DescrizioneTipoHardware"
        SQLString &= " from TipiHardware"
        SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQLString &= "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
        dbCMD = New SqlClient.SqlCommand(SQLString, ConnessioneSQL_internal)
        dbCMD.Transaction = TransazioneSQL_internal
        Try
            dbREC = dbCMD.ExecuteReader
        Catch ex As Exception
            pErr = True
            DescrizioneTipoHardware = ex.Message
        End Try
        If Not pErr Then
            With dbREC
                If .HasRows Then
                    .Read()
                    DescrizioneTipoHardware = .GetString(0).Trim
                Else
                    DescrizioneTipoHardware = ""
                End If
                .Close()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns a producer's description. Producers are keyed beneath a hardware type, so the caller
    ''' must pass the SIDTipoHardware the producer belongs to.
    ''' </summary>
    Private Sub CaricaDatiProduttoreHardware(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                             ByVal SIDTipoHardware As SqlTypes.SqlGuid, _
                                             ByVal SIDProduttoreHardware As SqlTypes.SqlGuid, _
                                             ByRef DescrizioneProduttore As SqlTypes.SqlString)
        Dim dbCMD As SqlCommand
        Dim SQLString As String
        Dim dbREC As SqlDataReader = Nothing
        Dim pErr As Boolean = False

        SQLString = ""
        SQLString = "Select DescrizioneProduttore"
        SQLString &= " from ProduttoriHardware"
        SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQLString &= "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
        SQLString &= "   and SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
        dbCMD = New SqlClient.SqlCommand(SQLString, ConnessioneSQL_internal)
        dbCMD.Transaction = TransazioneSQL_internal
        Try
            dbREC = dbCMD.ExecuteReader
        Catch ex As Exception
            pErr = True
            DescrizioneProduttore = ex.Message
        End Try
        If Not pErr Then
            With dbREC
                If .HasRows Then
                    .Read()
                    DescrizioneProduttore = .GetString(0).Trim
                Else
                    DescrizioneProduttore = ""
                End If
                .Close()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Fetches a hardware model's description, part number and notes. Models are keyed by
    ''' organisation, hardware type, producer and model, so the full chain is required.
    ''' </summary>
    Private Sub CaricaDatiModelloHardware(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                          ByVal SIDTipoHardware As SqlTypes.SqlGuid, _
                                          ByVal SIDProduttoreHardware As SqlTypes.SqlGuid, _
                                          ByVal SIDModelloHardware As SqlTypes.SqlGuid, _
                                          ByRef DescrizioneModello As SqlTypes.SqlString, _
                                          ByRef PartNumber As SqlTypes.SqlString, _
                                          ByRef NoteModello As SqlTypes.SqlString)
        Dim dbCMD As SqlCommand
        Dim SQLString As String
        Dim dbREC As SqlDataReader = Nothing
        Dim pErr As Boolean = False

        SQLString = ""
        SQLString = "Select DescrizioneModello, PartNumber, NoteModello"
        SQLString &= " from ModelliHardware"
        SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQLString &= "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
        SQLString &= "   and SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
        SQLString &= "   and SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
        dbCMD = New SqlClient.SqlCommand(SQLString, ConnessioneSQL_internal)
        dbCMD.Transaction = TransazioneSQL_internal
        Try
            dbREC = dbCMD.ExecuteReader
        Catch ex As Exception
            pErr = True
            ' Unlike most lookups here, a failure also clears the two secondary outputs. Only the
            ' description then carries the error text.
            DescrizioneModello = ex.Message
            PartNumber = ""
            NoteModello = ""
        End Try
        If Not pErr Then
            With dbREC
                If .HasRows Then
                    .Read()
                    DescrizioneModello = .GetString(0).Trim
                    PartNumber = .GetString(1).Trim
                    NoteModello = .GetString(2).Trim
                Else
                    DescrizioneModello = ""
                    PartNumber = ""
                    NoteModello = ""
                End If
                .Close()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns the description of a first-level cost centre. It is the top of the cost-centre chain
    ''' that the next two methods extend.
    ''' </summary>
    Private Sub CaricaDatiCentroCosto(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                      ByVal SIDCentroCosto As SqlTypes.SqlGuid, _
                                      ByRef DescrizioneCentroCosto As SqlTypes.SqlString)
        Dim dbCMD As SqlCommand
        Dim SQLString As String
        Dim dbREC As SqlDataReader = Nothing
        Dim pErr As Boolean = False

        SQLString = ""
        SQLString = "Select DescrizioneCentroCosto"
        SQLString &= " from CentriCosto"
        SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQLString &= "   and SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
        dbCMD = New SqlClient.SqlCommand(SQLString, ConnessioneSQL_internal)
        dbCMD.Transaction = TransazioneSQL_internal
        Try
            dbREC = dbCMD.ExecuteReader
        Catch ex As Exception
            pErr = True
            DescrizioneCentroCosto = ex.Message
        End Try
        If Not pErr Then
            With dbREC
                If .HasRows Then
                    .Read()
                    DescrizioneCentroCosto = .GetString(0).Trim
                Else
                    DescrizioneCentroCosto = ""
                End If
                .Close()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns the description of a sub cost centre, which is identified only together with its
    ''' parent SIDCentroCosto.
    ''' </summary>
    Private Sub CaricaDatiCentroSubCosto(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                         ByVal SIDCentroCosto As SqlTypes.SqlGuid, _
                                         ByVal SIDCentroSubCosto As SqlTypes.SqlGuid, _
                                         ByRef DescrizioneCentroSubCosto As SqlTypes.SqlString)
        Dim dbCMD As SqlCommand
        Dim SQLString As String
        Dim dbREC As SqlDataReader = Nothing
        Dim pErr As Boolean = False

        SQLString = ""
        SQLString = "Select DescrizioneCentroSubCosto"
        SQLString &= " from CentriSubCosto"
        SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQLString &= "   and SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
        SQLString &= "   and SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
        dbCMD = New SqlClient.SqlCommand(SQLString, ConnessioneSQL_internal)
        dbCMD.Transaction = TransazioneSQL_internal
        Try
            dbREC = dbCMD.ExecuteReader
        Catch ex As Exception
            pErr = True
            DescrizioneCentroSubCosto = ex.Message
        End Try
        If Not pErr Then
            With dbREC
                If .HasRows Then
                    .Read()
                    DescrizioneCentroSubCosto = .GetString(0).Trim
                Else
                    DescrizioneCentroSubCosto = ""
                End If
                .Close()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns the description of a third-level cost centre. All three cost-centre SIDs must belong
    ''' to the same chain for a row to match.
    ''' </summary>
    Private Sub CaricaDatiCentroSubSubCosto(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                            ByVal SIDCentroCosto As SqlTypes.SqlGuid, _
                                            ByVal SIDCentroSubCosto As SqlTypes.SqlGuid, _
                                            ByVal SIDCentroSubSubCosto As SqlTypes.SqlGuid, _
                                            ByRef DescrizioneCentroSubSubCosto As SqlTypes.SqlString)
        Dim dbCMD As SqlCommand
        Dim SQLString As String
        Dim dbREC As SqlDataReader = Nothing
        Dim pErr As Boolean = False

        SQLString = ""
        SQLString = "Select DescrizioneCentroSubSubCosto"
        SQLString &= " from CentriSubSubCosto"
        SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQLString &= "   and SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
        SQLString &= "   and SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
        SQLString &= "   and SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"
        dbCMD = New SqlClient.SqlCommand(SQLString, ConnessioneSQL_internal)
        dbCMD.Transaction = TransazioneSQL_internal
        Try
            dbREC = dbCMD.ExecuteReader
        Catch ex As Exception
            pErr = True
            DescrizioneCentroSubSubCosto = ex.Message
        End Try
        If Not pErr Then
            With dbREC
                If .HasRows Then
                    .Read()
                    DescrizioneCentroSubSubCosto = .GetString(0).Trim
                Else
                    DescrizioneCentroSubSubCosto = ""
                End If
                .Close()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Fetches a contract's description, expiry date, ticket allowance, tickets used and notes,
    ''' then derives the remaining tickets. NumeroTicketResidui is not a column; it is computed from
    ''' the other two counts.
    ''' </summary>
    Private Sub CaricaDatiContratto(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                    ByVal SIDContratto As SqlTypes.SqlGuid, _
                                    ByRef DescrizioneContratto As SqlTypes.SqlString, _
                                    ByRef DataScadenzaContratto As SqlTypes.SqlDateTime, _
                                    ByRef NumeroTicketMax As SqlTypes.SqlInt32, _
                                    ByRef NumeroTicketUsati As SqlTypes.SqlInt32, _
                                    ByRef NumeroTicketResidui As SqlTypes.SqlInt32, _
                                    ByRef NoteContratto As SqlTypes.SqlString)
        Dim dbCMD As SqlCommand
        Dim SQLString As String
        Dim dbREC As SqlDataReader = Nothing
        Dim pErr As Boolean = False

        SQLString = ""
        ' The SELECT lists five columns, and the reading code below depends on this order: 0
        ' description, 1 expiry date, 2 max tickets, 3 used tickets, 4 notes.
        SQLString = "Select DescrizioneContratto, DataScadenzaContratto, NumeroTicketMax, NumeroTicketUsati, NoteContratto"
        SQLString &= " from Contratti"
        SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQLString &= "   and SIDContratto = '" & SIDContratto.ToString & "'"
        dbCMD = New SqlClient.SqlCommand(SQLString, ConnessioneSQL_internal)
        dbCMD.Transaction = TransazioneSQL_internal
        Try
            dbREC = dbCMD.ExecuteReader
        Catch ex As Exception
            pErr = True
            ' On failure the numeric and date outputs are reset, but NoteContratto is not assigned
            ' and keeps the caller's value.
            DescrizioneContratto = ex.Message
            ' The same DATA_DUMMY date marks both a failed query and a missing contract, so the
            ' caller can recognise the expiry date as "not available".
            DataScadenzaContratto = AAA_Funzioni_Visual_Basic.DATA_DUMMY
            NumeroTicketMax = 0
            NumeroTicketUsati = 0
            NumeroTicketResidui = 0
        End Try
        If Not pErr Then
            With dbREC
                If .HasRows Then
                    .Read()
                    DescrizioneContratto = .GetString(0).Trim
                    ' GetDateTime and GetInt32 require the columns to be datetime and int. A NULL
                    ' or a column of another type raises an exception here that is not caught in
                    ' this method.
                    DataScadenzaContratto = .GetDateTime(1)
                    NumeroTicketMax = .GetInt32(2)
                    NumeroTicketUsati = .GetInt32(3)
                    NoteContratto = .GetString(4).Trim
                    ' The remainder is computed with SqlInt32 arithmetic and is not clamped. For
                    ' example, max 20 and used 5 gives 15, while max 5 and used 8 gives -3.
                    NumeroTicketResidui = NumeroTicketMax - NumeroTicketUsati
                Else
                    DescrizioneContratto = ""
                    DataScadenzaContratto = AAA_Funzioni_Visual_Basic.DATA_DUMMY
                    NumeroTicketMax = 0
                    NumeroTicketUsati = 0
                    NumeroTicketResidui = 0
                    NoteContratto = ""
                End If
                .Close()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Fetches a contract priority's description and its three time limits in minutes. The priority
    ''' is keyed beneath a contract, so the caller must supply the SIDContratto it belongs to.
    ''' </summary>
    Private Sub CaricaDatiPriorità(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                   ByVal SIDContratto As SqlTypes.SqlGuid, _
                                   ByVal SIDPriorità As SqlTypes.SqlGuid, _
                                   ByRef DescrizionePriorità As SqlTypes.SqlString, _
                                   ByRef MinutiResponse As SqlTypes.SqlInt16, _
                                   ByRef MinutiStartProcessing As SqlTypes.SqlInt16, _
                                   ByRef MinutiFix As SqlTypes.SqlInt16)
        Dim dbCMD As SqlCommand
        Dim SQLString As String
        Dim dbREC As SqlDataReader = Nothing
        Dim pErr As Boolean = False

        SQLString = ""
        SQLString = "Select DescrizionePriorità, MinutiResponse, MinutiStartProcessing, MinutiFix"
        SQLString &= " from ContrattiTipiPriorità"
        SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQLString &= "   and SIDContratto = '" & SIDContratto.ToString & "'"
        SQLString &= "   and SIDPriorità = '" & SIDPriorità.ToString & "'"
        dbCMD = New SqlClient.SqlCommand(SQLString, ConnessioneSQL_internal)
        dbCMD.Transaction = TransazioneSQL_internal
        Try
            dbREC = dbCMD.ExecuteReader
        Catch ex As Exception
            pErr = True
            DescrizionePriorità = ex.Message
            MinutiResponse = 0
            MinutiStartProcessing = 0
            ' Failure and "not found" both return zero for every limit. A zero therefore cannot be
            ' told apart from a genuine zero-minute limit without checking the description.
            MinutiFix = 0
        End Try
        If Not pErr Then
            With dbREC
                If .HasRows Then
                    .Read()
                    DescrizionePriorità = .GetString(0).Trim
                    ' GetInt16 requires the minute columns to be smallint. Any other type, or a
                    ' NULL, throws and leaves the method.
                    MinutiResponse = .GetInt16(1)
                    MinutiStartProcessing = .GetInt16(2)
                    MinutiFix = .GetInt16(3)
                Else
                    DescrizionePriorità = ""
                    MinutiResponse = 0
                    MinutiStartProcessing = 0
                    MinutiFix = 0
                End If
                .Close()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns the description of a coverage type defined for a contract, keyed by organisation,
    ''' contract and coverage. It has the same single-output behaviour as the other description
    ''' lookups.
    ''' </summary>
    Private Sub CaricaDatiCopertura(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                    ByVal SIDContratto As SqlTypes.SqlGuid, _
                                    ByVal SIDCopertura As SqlTypes.SqlGuid, _
                                    ByRef DescrizioneCopertura As SqlTypes.SqlString)
        Dim dbCMD As SqlCommand
        Dim SQLString As String
        Dim dbREC As SqlDataReader = Nothing
        Dim pErr As Boolean = False

        SQLString = ""
        SQLString = "Select DescrizioneCopertura"
        SQLString &= " from ContrattiTipiCopertura"
        SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQLString &= "   and SIDContratto = '" & SIDContratto.ToString & "'"
        SQLString &= "   and SIDCopertura = '" & SIDCopertura.ToString & "'"
        dbCMD = New SqlClient.SqlCommand(SQLString, ConnessioneSQL_internal)
        dbCMD.Transaction = TransazioneSQL_internal
        Try
            dbREC = dbCMD.ExecuteReader
        Catch ex As Exception
            pErr = True
            DescrizioneCopertura = ex.Message
        End Try
        If Not pErr Then
            With dbREC
                If .HasRows Then
                    .Read()
                    DescrizioneCopertura = .GetString(0).Trim
                Else
                    DescrizioneCopertura = ""
                End If
                .Close()
            End With
        End If
    End Sub

#End Region

End Class
