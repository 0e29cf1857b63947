' Looks up one description row scoped to an organization. Three public lookups each supply their
' own SQL text and pass it to a single private helper. That helper opens its own connection, binds
' three GUID parameters and reads at most one row. Lookups with no parent level pass Guid.Empty
' for @SIDPadre, and their SQL never references it. Every outcome comes back as a string, so
' callers need no exception handling.
Partial Public Class ModuliComuni

    ' Written from the callers (SalvaOggettoXML*, 007's lists and wizards): like the other
    ' LeggiDescrizione* routines they return the trimmed description, the SID text when no row
    ' matches, or the exception message when opening or querying fails.

    ''' <summary>
    ''' Returns the workstation description (Postazioni.DescrizionePostazione).
    ''' </summary>
    Public Function LeggiDescrizionePostazione(ByVal NomeServer As String, ByVal NomeDatabase As String,
                                               ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid) As String
        ' Guid.Empty fills the parent slot only because the helper always adds all three
        ' parameters.
        Return LeggiDescrizioneDaTabella(NomeServer, NomeDatabase,
                                         "Select DescrizionePostazione from Postazioni where SIDOrganizzazione = @SIDOrganizzazione and SIDPostazione = @SIDOggetto",
                                         SIDOrganizzazione, Guid.Empty, SIDPostazione)
    End Function

    ''' <summary>
    ''' Returns the supplier description (Fornitori.DescrizioneFornitore).
    ''' </summary>
    Public Function LeggiDescrizioneFornitore(ByVal NomeServer As String, ByVal NomeDatabase As String,
                                              ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid) As String
        Return LeggiDescrizioneDaTabella(NomeServer, NomeDatabase,
                                         "Select DescrizioneFornitore from Fornitori where SIDOrganizzazione = @SIDOrganizzazione and SIDFornitore = @SIDOggetto",
                                         SIDOrganizzazione, Guid.Empty, SIDFornitore)
    End Function

    ''' <summary>
    ''' Returns the description of one contract of one supplier (Contratti.DescrizioneContratto, 3.5.0).
    ''' </summary>
    Public Function LeggiDescrizioneContratto350(ByVal NomeServer As String, ByVal NomeDatabase As String,
                                                 ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid) As String
        ' Only this query uses @SIDPadre, so a contract looked up under a different supplier
        ' returns the SIDContratto text.
        Return LeggiDescrizioneDaTabella(NomeServer, NomeDatabase,
                                         "Select DescrizioneContratto from Contratti where SIDOrganizzazione = @SIDOrganizzazione and SIDFornitore = @SIDPadre and SIDContratto = @SIDOggetto",
                                         SIDOrganizzazione, SIDFornitore, SIDContratto)
    End Function

    Private Function LeggiDescrizioneDaTabella(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SQLString As String,
                                               ByVal SIDOrganizzazione As Guid, ByVal SIDPadre As Guid, ByVal SIDOggetto As Guid) As String
        Dim Risultato As String
        Try
            ' The Using blocks dispose the reader, command and connection in reverse order, even
            ' when an exception leaves them early, before the Catch runs.
            Using Connessione As New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
                Connessione.Open()
                Using Comando As New System.Data.SqlClient.SqlCommand(SQLString, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    ' Every parameter is added whether or not SQLString names it, which lets all
                    ' callers share one signature.
                    Comando.Parameters.AddWithValue("@SIDPadre", SIDPadre)
                    Comando.Parameters.AddWithValue("@SIDOggetto", SIDOggetto)
                    Using Riga As System.Data.SqlClient.SqlDataReader = Comando.ExecuteReader
                        ' Only the first row is read, and without an ORDER BY, SQL Server picks
                        ' which of several matches comes first.
                        If Riga.Read() Then
                            ' GetString needs a non-NULL character value in column 0, otherwise it
                            ' throws and the message becomes the result.
                            Risultato = Riga.GetString(0).Trim
                        Else
                            ' Guid.ToString gives the 36-character hyphenated form.
                            Risultato = SIDOggetto.ToString
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Risultato = ex.Message
        End Try
        Return Risultato
    End Function

End Class
