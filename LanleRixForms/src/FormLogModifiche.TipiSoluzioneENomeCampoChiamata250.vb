' Builds the HTML text for one change-log line about a call, and looks up the descriptions of the
' three levels of solution type. NomeCampoChiamataModificato250 picks a branch from the
' changed-field code and writes a localized label. It then writes the old value inside gray
' struck-through markup and the new value in bold maroon. Each value comes from a lookup helper
' keyed by the form's SIDOrganizzazione_internal or, for free text, from CodificaValore. The three
' RecuperaDescrizioneTipoSoluzione functions follow one pattern: parse the key, open a connection
' built from the form's NomeServer_internal and NomeDatabase_internal, run a query and return the
' trimmed first value. Failures while parsing, opening, querying or reading are caught, and their
' message is returned in place of the description, so callers receive error text and descriptions
' through the same String result.
Imports System.Data.SqlClient
Imports System.Net
Imports LanleRix.StoredProcedures

Partial Public Class FormLogModifiche
    Inherits System.Windows.Forms.Form

#Region "Utility"

    ''' <summary>
    ''' Returns the first-level type description for the organization, or a text explaining why
    ''' there is none. Example: StringaSIDTipoSoluzione1 = "abc" fails the Guid parse, Errore
    ''' becomes True, and the caller gets the parse exception's message without any database access.
    ''' </summary>
    Public Function RecuperaDescrizioneTipoSoluzione1(ByVal SIDOrganizzazione As Guid, ByVal StringaSIDTipoSoluzione1 As String) As String

        ' Stays empty when the query matches no row, so an empty result means no match rather than
        ' an error.
        Dim Stringa = ""

        'recupera il tipi di soluzione1
        Dim SIDTipoSoluzione1 As Guid
        Dim sqlCnTipoSoluzione1 As SqlConnection
        Dim sqlCmd As SqlCommand
        Dim SQLDR As SqlDataReader = Nothing
        Dim QuertyTipoSoluzione1 As String

        ' Errore and MsgErrore carry the first failure forward; each later stage runs only while
        ' Errore is still False, so only the earliest message reaches the result.
        Dim Errore As Boolean
        Dim MsgErrore = ""

        'recupera SIDTipoSoluzione1 --------------------------------------------------------------------------
        Try
            ' New Guid throws on Nothing or on a badly formatted string; catching it here turns
            ' that into returned text instead of an exception for the caller.
            SIDTipoSoluzione1 = New Guid(StringaSIDTipoSoluzione1)
        Catch ex As Exception
            Errore = True
            MsgErrore = ex.Message
        End Try

        If Not Errore Then
            ' A key equal to ModuloFunzioni.GUID_SISTEMA skips the database and returns the
            ' resource text Tipo_di_soluzione_di_primo_livello_non_definito.
            If SIDTipoSoluzione1 <> ModuloFunzioni.GUID_SISTEMA Then

                'apre la connessione
                sqlCnTipoSoluzione1 = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

                Try
                    ' If opening fails, Errore skips the query and MsgErrore becomes the result.
                    sqlCnTipoSoluzione1.Open()
                Catch ex As Exception
                    Errore = True
                    MsgErrore = ex.Message
                End Try

                If Not Errore Then


                    'imposta la query
                    QuertyTipoSoluzione1 = "Select DescrizioneTipoSoluzione1"
                    QuertyTipoSoluzione1 &= " from TipiSoluzione1"
                    ' Both keys are written back with Guid.ToString, so a key passed with braces
                    ' or in upper case still reaches the query in plain hyphenated lowercase form.
                    QuertyTipoSoluzione1 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    QuertyTipoSoluzione1 &= "   and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString & "'"


                    sqlCmd = New SqlCommand(QuertyTipoSoluzione1, sqlCnTipoSoluzione1)

                    Try
                        ' If the query fails, Errore skips the reader block and the message is
                        ' returned; the connection is still closed further down.
                        SQLDR = sqlCmd.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        MsgErrore = ex.Message
                    End Try

                    If Not Errore Then

                        With SQLDR
                            Try
                                ' Only the first row the reader returns is used; with no rows,
                                ' Stringa keeps its empty value.
                                If .HasRows Then
                                    .Read()
                                    ' GetString throws when the column holds NULL, so the Catch
                                    ' below returns that exception's message as the description.
                                    Stringa = Trim(.GetString(0))
                                End If
                            Catch ex As Exception
                                Stringa = ex.Message
                            End Try

                            ' Reached whether reading succeeded or failed, so the reader opened
                            ' above is always closed before the connection.
                            .Close()

                        End With

                    Else
                        Stringa = MsgErrore
                    End If

                    ' Runs after both a successful and a failed ExecuteReader, so the opened
                    ' connection is closed in either case.
                    sqlCnTipoSoluzione1.Close()

                Else
                    Stringa = MsgErrore
                End If

            Else
                Stringa = My.Resources.Tipo_di_soluzione_di_primo_livello_non_definito
            End If

        Else
            Stringa = MsgErrore
        End If

        ' The caller gets one of four kinds of text: the trimmed description, an empty string, the
        ' not-defined resource text, or an exception message.
        Return Stringa

    End Function

    ''' <summary>
    ''' Same steps as RecuperaDescrizioneTipoSoluzione1, run against TipiSoluzione2 and
    ''' DescrizioneTipoSoluzione2. The three copies share no code, so a change made to one is not
    ''' picked up by the others.
    ''' </summary>
    Public Function RecuperaDescrizioneTipoSoluzione2(ByVal SIDOrganizzazione As Guid, ByVal StringaSIDTipoSoluzione2 As String) As String

        Dim Stringa = ""

        'recupera il tipi di soluzione2
        Dim SIDTipoSoluzione2 As Guid
        Dim sqlCnTipoSoluzione2 As SqlConnection
        Dim sqlCmd As SqlCommand
        Dim SQLDR As SqlDataReader = Nothing
        Dim QuertyTipoSoluzione2 As String


        Dim Errore As Boolean
        Dim MsgErrore = ""

        'recupera SIDTipoSoluzione2 --------------------------------------------------------------------------
        Try
            SIDTipoSoluzione2 = New Guid(StringaSIDTipoSoluzione2)
        Catch ex As Exception
            Errore = True
            MsgErrore = ex.Message
        End Try

        If Not Errore Then
            ' For the GUID_SISTEMA key, the resource text
            ' Tipo_di_soluzione_di_secondo_livello_non_definito is returned without a query.
            If SIDTipoSoluzione2 <> ModuloFunzioni.GUID_SISTEMA Then

                'apre la connessione
                sqlCnTipoSoluzione2 = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

                Try
                    sqlCnTipoSoluzione2.Open()
                Catch ex As Exception
                    Errore = True
                    MsgErrore = ex.Message
                End Try

                If Not Errore Then


                    'imposta la query
                    QuertyTipoSoluzione2 = "Select DescrizioneTipoSoluzione2"
                    QuertyTipoSoluzione2 &= " from TipiSoluzione2"
                    QuertyTipoSoluzione2 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    QuertyTipoSoluzione2 &= "   and SIDTipoSoluzione2 = '" & SIDTipoSoluzione2.ToString & "'"


                    sqlCmd = New SqlCommand(QuertyTipoSoluzione2, sqlCnTipoSoluzione2)

                    Try
                        ' A query failure here sets Errore, so the reader is never touched and
                        ' MsgErrore is returned.
                        SQLDR = sqlCmd.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        MsgErrore = ex.Message
                    End Try

                    If Not Errore Then

                        With SQLDR
                            Try
                                If .HasRows Then
                                    .Read()
                                    ' A NULL description makes GetString throw; the Catch then
                                    ' puts the exception message into the result.
                                    Stringa = Trim(.GetString(0))
                                End If
                            Catch ex As Exception
                                Stringa = ex.Message
                            End Try

                            .Close()

                        End With

                    Else
                        Stringa = MsgErrore
                    End If

                    sqlCnTipoSoluzione2.Close()

                Else
                    Stringa = MsgErrore
                End If

            Else
                Stringa = My.Resources.Tipo_di_soluzione_di_secondo_livello_non_definito
            End If

        Else
            Stringa = MsgErrore
        End If

        Return Stringa

    End Function

    ''' <summary>
    ''' Same steps as the two functions above, run against TipiSoluzione3 and
    ''' DescrizioneTipoSoluzione3.
    ''' </summary>
    Public Function RecuperaDescrizioneTipoSoluzione3(ByVal SIDOrganizzazione As Guid, ByVal StringaSIDTipoSoluzione3 As String) As String

        Dim Stringa = ""

        'recupera il tipi di soluzione3
        Dim SIDTipoSoluzione3 As Guid
        Dim sqlCnTipoSoluzione3 As SqlConnection
        Dim sqlCmd As SqlCommand
        Dim SQLDR As SqlDataReader = Nothing
        Dim QuertyTipoSoluzione3 As String

        Dim Errore As Boolean
        Dim MsgErrore = ""

        'recupera SIDTipoSoluzione3 --------------------------------------------------------------------------
        Try
            SIDTipoSoluzione3 = New Guid(StringaSIDTipoSoluzione3)
        Catch ex As Exception
            Errore = True
            MsgErrore = ex.Message
        End Try

        If Not Errore Then
            ' For the GUID_SISTEMA key, the resource text
            ' Tipo_di_soluzione_di_terzo_livello_non_definito is returned without a query.
            If SIDTipoSoluzione3 <> ModuloFunzioni.GUID_SISTEMA Then

                'apre la connessione
                sqlCnTipoSoluzione3 = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

                Try
                    sqlCnTipoSoluzione3.Open()
                Catch ex As Exception
                    Errore = True
                    MsgErrore = ex.Message
                End Try

                If Not Errore Then


                    'imposta la query
                    QuertyTipoSoluzione3 = "Select DescrizioneTipoSoluzione3"
                    QuertyTipoSoluzione3 &= " from TipiSoluzione3"
                    QuertyTipoSoluzione3 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    QuertyTipoSoluzione3 &= "   and SIDTipoSoluzione3 = '" & SIDTipoSoluzione3.ToString & "'"


                    sqlCmd = New SqlCommand(QuertyTipoSoluzione3, sqlCnTipoSoluzione3)

                    Try
                        SQLDR = sqlCmd.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        MsgErrore = ex.Message
                    End Try

                    If Not Errore Then

                        With SQLDR
                            Try
                                If .HasRows Then
                                    .Read()
                                    ' As in the other two functions, only the first row is read
                                    ' and surrounding spaces are trimmed.
                                    Stringa = Trim(.GetString(0))
                                End If
                            Catch ex As Exception
                                Stringa = ex.Message
                            End Try

                            .Close()

                        End With

                    Else
                        Stringa = MsgErrore
                    End If

                    sqlCnTipoSoluzione3.Close()

                Else
                    Stringa = MsgErrore
                End If

            Else
                Stringa = My.Resources.Tipo_di_soluzione_di_terzo_livello_non_definito
            End If

        Else
            Stringa = MsgErrore
        End If

        Return Stringa

    End Function

#End Region

    'restituisce una riga di log delle modifiche in una chiamata
    Public Function NomeCampoChiamataModificato250(ByVal CodiceCampoModificato As CodiceCampoModificatoInChiamata250,
                                            ByVal OperatoreVecchio As String, ByVal OperatoreNuovo As String,
                                            ByVal StringaVecchia As String, ByVal StringaNuova As String,
                                            ByVal StringaDataVecchia As String, ByVal StringaDataNuova As String) As String

        ' Holds the HTML fragment being built. A code not listed in the Select Case adds nothing,
        ' so such a code returns this empty string.
        Dim Nome As String = ""

        ' Opens the gray struck-through span around the old value; separatore1 must follow the old
        ' value to close it.
        Dim separatore As String = "<del><font color=""gray"">"
        ' Closes the strike-through, then writes the lowercased My.Resources.A text in black
        ' before opening the bold maroon new value. For old "x" and new "y" the tail is:
        ' <del><font color="gray">x</font></del>&nbsp;<font color="black">…</font>&nbsp;<font
        ' color="maroon"><strong>y</strong></font>
        Dim separatore1 As String = "</font></del>&nbsp;<font color=""black"">" & My.Resources.A.ToLower & "</font>&nbsp;<font color=""maroon""><strong>"
        ' Closes the bold maroon span that separatore1 opened, so every branch ends with its tags
        ' balanced.
        Dim separatore2 As String = "</strong></font>"

        Select Case CodiceCampoModificato

            ' Unlike the other branches, the label here is a single resource with no separate
            ' My.Resources.da word.
            Case CodiceCampoModificatoInChiamata250.CampoSIDHardware
                Nome = My.Resources.Oggetto_hardware_da & " " & separatore
                ' Lookup branches pass the raw stored value and the form's organization key to a
                ' Recupera helper, and insert the returned text without passing it through
                ' CodificaValore.
                Nome &= RecuperaStringaHardware(SIDOrganizzazione_internal, StringaVecchia) & separatore1
                Nome &= RecuperaStringaHardware(SIDOrganizzazione_internal, StringaNuova) & separatore2

            Case CodiceCampoModificatoInChiamata250.CampoSIDPriorità
                Nome = My.Resources.Tipo_priorità & " " & My.Resources.da & " " & separatore
                Nome &= RecuperaDescrizionePriorità(SIDOrganizzazione_internal, StringaVecchia) & separatore1
                Nome &= RecuperaDescrizionePriorità(SIDOrganizzazione_internal, StringaNuova) & separatore2

            Case CodiceCampoModificatoInChiamata250.CampoSIDCopertura
                Nome = My.Resources.Tipo_copertura & " " & My.Resources.da & " " & separatore
                Nome &= RecuperaDescrizioneCopertura(SIDOrganizzazione_internal, StringaVecchia) & separatore1
                Nome &= RecuperaDescrizioneCopertura(SIDOrganizzazione_internal, StringaNuova) & separatore2

            Case CodiceCampoModificatoInChiamata250.CampoSIDGuasto
                Nome = My.Resources.Guasto & " " & My.Resources.da & " " & separatore
                Nome &= RecuperaDescrizioneGuasto(SIDOrganizzazione_internal, StringaVecchia) & separatore1
                Nome &= RecuperaDescrizioneGuasto(SIDOrganizzazione_internal, StringaNuova) & separatore2

            Case CodiceCampoModificatoInChiamata250.CampoNoteGuasto
                Nome = My.Resources.Note_guasto & " " & My.Resources.da & " " & separatore
                ' Free-text values are typed by users and end up inside HTML, so they go
                ' through CodificaValore. For example, "<b>" is shown as text rather than applied
                ' as a tag.
                Nome &= CodificaValore(StringaVecchia) & separatore1
                Nome &= CodificaValore(StringaNuova) & separatore2

            Case CodiceCampoModificatoInChiamata250.CampoNomeContatto
                Nome = My.Resources.Nome_contatto & " " & My.Resources.da & " " & separatore
                Nome &= CodificaValore(StringaVecchia) & separatore1
                Nome &= CodificaValore(StringaNuova) & separatore2

            Case CodiceCampoModificatoInChiamata250.CampoTelefonoContatto
                Nome = My.Resources.Telefono_contatto & " " & My.Resources.da & " " & separatore
                Nome &= CodificaValore(StringaVecchia) & separatore1
                Nome &= CodificaValore(StringaNuova) & separatore2

            Case CodiceCampoModificatoInChiamata250.CampoeMailContatto
                Nome = My.Resources.eMail_contatto & " " & My.Resources.da & " " & separatore
                Nome &= CodificaValore(StringaVecchia) & separatore1
                Nome &= CodificaValore(StringaNuova) & separatore2

            Case CodiceCampoModificatoInChiamata250.CampoSIDFlag1
                Nome = My.Resources.Flag1 & " " & My.Resources.da & " " & separatore
                Nome &= RecuperaDescrizioneFlag1(SIDOrganizzazione_internal, StringaVecchia) & separatore1
                Nome &= RecuperaDescrizioneFlag1(SIDOrganizzazione_internal, StringaNuova) & separatore2

            Case CodiceCampoModificatoInChiamata250.CampoNoteFlag1
                Nome = My.Resources.Note_Flag1 & " " & My.Resources.da & " " & separatore
                Nome &= CodificaValore(StringaVecchia) & separatore1
                Nome &= CodificaValore(StringaNuova) & separatore2

            Case CodiceCampoModificatoInChiamata250.CampoSIDFlag2
                Nome = My.Resources.Flag2 & " " & My.Resources.da & " " & separatore
                Nome &= RecuperaDescrizioneFlag2(SIDOrganizzazione_internal, StringaVecchia) & separatore1
                Nome &= RecuperaDescrizioneFlag2(SIDOrganizzazione_internal, StringaNuova) & separatore2

            Case CodiceCampoModificatoInChiamata250.CampoNoteFlag2
                Nome = My.Resources.Note_Flag2 & " " & My.Resources.da & " " & separatore
                Nome &= CodificaValore(StringaVecchia) & separatore1
                Nome &= CodificaValore(StringaNuova) & separatore2

            Case CodiceCampoModificatoInChiamata250.CampoSIDFlag3
                Nome = My.Resources.Flag3 & " " & My.Resources.da & " " & separatore
                Nome &= RecuperaDescrizioneFlag3(SIDOrganizzazione_internal, StringaVecchia) & separatore1
                Nome &= RecuperaDescrizioneFlag3(SIDOrganizzazione_internal, StringaNuova) & separatore2

            Case CodiceCampoModificatoInChiamata250.CampoNoteFlag3
                Nome = My.Resources.Note_Flag3 & " " & My.Resources.da & " " & separatore
                Nome &= CodificaValore(StringaVecchia) & separatore1
                Nome &= CodificaValore(StringaNuova) & separatore2

            Case CodiceCampoModificatoInChiamata250.CampoSIDGruppoSupporto
                Nome = My.Resources.Gruppo_supporto & " " & My.Resources.da & " " & separatore
                Nome &= RecuperaDescrizioneGruppoSupporto(SIDOrganizzazione_internal, StringaVecchia) & separatore1
                Nome &= RecuperaDescrizioneGruppoSupporto(SIDOrganizzazione_internal, StringaNuova) & separatore2

            ' Operator changes read OperatoreVecchio and OperatoreNuovo instead of StringaVecchia
            ' and StringaNuova, so the caller must fill the operator parameters for this code.
            Case CodiceCampoModificatoInChiamata250.CampoSIDOperatoreNTAssegnato
                Nome = My.Resources.Operatore_assegnato & " " & My.Resources.da & " " & separatore
                Nome &= CodificaValore(OperatoreVecchio) & separatore1
                Nome &= CodificaValore(OperatoreNuovo) & separatore2

            Case CodiceCampoModificatoInChiamata250.CampoSIDSospensione
                Nome = My.Resources.Sospensione & " " & My.Resources.da & " " & separatore
                ' The stored value is compared with the literal as text. Only when it differs is
                ' RecuperaDescrizioneSospensione called; otherwise StringaNulla_internal is
                ' written. Each side is tested on its own, so the old side can show
                ' StringaNulla_internal while the new side shows a description.
                If StringaVecchia <> "00000000-0000-0000-0000-000000000000" Then
                    Nome &= RecuperaDescrizioneSospensione(SIDOrganizzazione_internal, StringaVecchia) & separatore1
                Else
                    Nome &= StringaNulla_internal & separatore1
                End If

                ' The new side ends with separatore2 instead of separatore1, so the maroon span is
                ' closed in both arms of this If.
                If StringaNuova <> "00000000-0000-0000-0000-000000000000" Then
                    Nome &= RecuperaDescrizioneSospensione(SIDOrganizzazione_internal, StringaNuova) & separatore2
                Else
                    Nome &= StringaNulla_internal & separatore2
                End If

            Case CodiceCampoModificatoInChiamata250.CampoNoteSospensione
                Nome = My.Resources.Note_sospensione & " " & My.Resources.da & " " & separatore
                Nome &= CodificaValore(StringaVecchia) & separatore1
                Nome &= CodificaValore(StringaNuova) & separatore2

            Case CodiceCampoModificatoInChiamata250.CampoSIDRiparazione
                Nome = My.Resources.Riparazione & " " & My.Resources.da & " " & separatore
                ' Same per-side text check as for Sospensione, here choosing between
                ' RecuperaDescrizioneRiparazione and StringaNulla_internal.
                If StringaVecchia <> "00000000-0000-0000-0000-000000000000" Then
                    Nome &= RecuperaDescrizioneRiparazione(SIDOrganizzazione_internal, StringaVecchia) & separatore1
                Else
                    Nome &= StringaNulla_internal & separatore1
                End If

                ' If only the new value differs from the literal, the line shows
                ' StringaNulla_internal struck through, followed by the repair description.
                If StringaNuova <> "00000000-0000-0000-0000-000000000000" Then
                    Nome &= RecuperaDescrizioneRiparazione(SIDOrganizzazione_internal, StringaNuova) & separatore2
                Else
                    Nome &= StringaNulla_internal & separatore2
                End If

            Case CodiceCampoModificatoInChiamata250.CampoNoteRiparazione
                Nome = My.Resources.Note_riparazione & " " & My.Resources.da & " " & separatore
                Nome &= CodificaValore(StringaVecchia) & separatore1
                Nome &= CodificaValore(StringaNuova) & separatore2

        End Select

        ' The result is markup with no enclosing element, so the caller must place it inside HTML
        ' for the tags to render.
        Return Nome

    End Function

End Class
