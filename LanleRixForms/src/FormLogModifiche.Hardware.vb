' Builds the HTML for one recorded hardware change: a header with the timestamp and operator, then
' one list item per changed field, read from HardwareLogModificheValori. The two version wrappers
' differ only in the flag they pass to the shared builder. That flag picks the date column names,
' the type of the field code and the function that words each change. Connection, command and
' reader are disposed by Using, and any exception is swallowed so the header still comes back.
Imports LanleRix.StoredProcedures

Partial Public Class FormLogModifiche

    ''' <summary>
    ''' HTML for one recorded change of a hardware item of a 2.5.0 to 3.0.x database: the header with
    ''' the timestamp and operator, then one list item per field changed under this Progressivo
    ''' (HardwareLogModificheValori, text and date values), worded by NomeCampoHardwareModificato250.
    ''' As for the workstations, a failed connection or query leaves only the header.
    ''' </summary>
    Private Function RecuperaStringaHTMLModificaHardware250(ByVal SIDOrganizzazione As Guid,
                                                            ByVal SIDHardware As Guid,
                                                            ByVal Progressivo As Integer,
                                                            ByVal DataModifica As DateTime,
                                                            ByVal OperatoreModifica As String) As String
        ' False selects the older schema: Vecchia/Nuova date columns and byte field codes.
        Return RecuperaStringaHTMLModificaHardware(SIDOrganizzazione, SIDHardware, Progressivo, DataModifica, OperatoreModifica, False)
    End Function

    ''' <summary>
    ''' The same for a 3.5.0 database, whose field codes are CodiceCampoModificatoInHardware350 and
    ''' are worded by NomeCampoHardwareModificato350.
    ''' </summary>
    Private Function RecuperaStringaHTMLModificaHardware350(ByVal SIDOrganizzazione As Guid,
                                                            ByVal SIDHardware As Guid,
                                                            ByVal Progressivo As Integer,
                                                            ByVal DataModifica As DateTime,
                                                            ByVal OperatoreModifica As String) As String
        ' True selects the 3.5.0 schema: Vecchio/Nuovo date columns and Int16 field codes.
        Return RecuperaStringaHTMLModificaHardware(SIDOrganizzazione, SIDHardware, Progressivo, DataModifica, OperatoreModifica, True)
    End Function

    Private Function RecuperaStringaHTMLModificaHardware(ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal Progressivo As Integer,
                                                         ByVal DataModifica As DateTime, ByVal OperatoreModifica As String, ByVal Sw350 As Boolean) As String
        ' The header is built before the Try, so it survives a failed connection or query.
        Dim Risultato As String = "<br />" & "<font size=""2"" face=""verdana"" color=""black"">" &
                                  "<b>" & Format(DataModifica, FormatoDataOraLunga_internal) & "</b>" &
                                  "&nbsp;(" & My.Resources.Modifica_fatta_da & " <b>" & OperatoreModifica & "</b>)<br /><br />"
        ' Only these two literals are ever spliced into the SQL, and all filter values are bound
        ' as parameters.
        Dim ColonneDate As String = If(Sw350, "ValoreDataVecchio, ValoreDataNuovo", "ValoreDataVecchia, ValoreDataNuova")
        Try
            ' A separate connection is needed because the caller loops with its own reader still
            ' open on its connection.
            Using Connessione As New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
                Connessione.Open()
                Using Comando As New SqlClient.SqlCommand("Select CodiceCampoModificato, ValoreStringaVecchio, ValoreStringaNuovo, " & ColonneDate &
                                                          " from HardwareLogModificheValori where SIDOrganizzazione = @SIDOrganizzazione" &
                                                          " and SIDHardware = @SIDHardware and ProgressivoModifica = @ProgressivoModifica", Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDHardware", SIDHardware)
                    Comando.Parameters.AddWithValue("@ProgressivoModifica", Progressivo)
                    Using Lettore As SqlClient.SqlDataReader = Comando.ExecuteReader()
                        ' Without rows no list is opened, so the header comes back alone.
                        If Lettore.HasRows Then
                            Risultato &= "<font size=""2"" face=""verdana""><ul>"
                            Do While Lettore.Read()
                                ' A NULL or whitespace-only value, such as "  ", trims to "" and
                                ' is then shown as StringaNulla_internal.
                                Dim StringaVecchia As String = If(Lettore.IsDBNull(1), "", Lettore.GetString(1).Trim())
                                Dim StringaNuova As String = If(Lettore.IsDBNull(2), "", Lettore.GetString(2).Trim())
                                If StringaVecchia = "" Then StringaVecchia = StringaNulla_internal
                                If StringaNuova = "" Then StringaNuova = StringaNulla_internal
                                ' NULL dates become DATA_DUMMY, so the wording functions always
                                ' receive a DateTime.
                                Dim DataVecchia As DateTime = If(Lettore.IsDBNull(3), DATA_DUMMY, Lettore.GetDateTime(3))
                                Dim DataNuova As DateTime = If(Lettore.IsDBNull(4), DATA_DUMMY, Lettore.GetDateTime(4))
                                If Sw350 Then
                                    ' The code column is read as an object and converted, so any
                                    ' integer type it comes back as works. The 350 wording takes
                                    ' strings before dates.
                                    Risultato &= "<li>" & NomeCampoHardwareModificato350(CType(Convert.ToInt16(Lettore.GetValue(0)), CodiceCampoModificatoInHardware350),
                                                                                        StringaVecchia, StringaNuova, DataVecchia, DataNuova) & "</li>"
                                Else
                                    ' The 250 wording takes dates before strings. A code above 255
                                    ' makes ToByte throw, and the outer Catch handles it.
                                    Risultato &= "<li>" & NomeCampoHardwareModificato250(CType(Convert.ToByte(Lettore.GetValue(0)), CodiceCampoModificatoInHardware250),
                                                                                        DataVecchia, DataNuova, StringaVecchia, StringaNuova) & "</li>"
                                End If
                            Loop
                            ' The list is closed only inside the HasRows branch, matching the
                            ' single place where it is opened.
                            Risultato &= "</ul>"
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' As for the workstations: the header alone comes back.
        End Try
        ' After a failure the result is whatever had been appended so far, which is at least the
        ' header.
        Return Risultato
    End Function

End Class
