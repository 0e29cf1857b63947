Imports System.Data.SqlClient

' The exact-match lookups of the 3.0.0 load: the 3.0.0 Hardware table has the same identifying columns as 3.0.1
' (SerialNumber, Matricola, DominioWorkgroup, NomeNetBIOS, IndirizzoMAC, UUID; see OggettoSIMILE... in .7), so they are
' the 3.0.1 form's, called with the same arguments.
Partial Public Class FormCaricamentoDatiTabellaLogEreditato300

    ''' <summary>
    ''' Returns True and the hardware key when a hardware item in exactly this workstation and
    ''' location matches all five text fields and the UUID. If the connection or the query fails, a
    ''' message is shown, False is returned, and SIDHardwareOggettoSulDatabase keeps the value
    ''' passed in.
    ''' </summary>
    Public Function OggettoESATTOPresenteNelDatabaseInPostazioneEsatta(ByVal NomeServer As String, _
                                                      ByVal NomeDataBase As String, _
                                                      ByVal ConnectionTimeOut As Short, _
                                                      ByVal SIDOrganizzazioneSulFileDiInput As Guid, _
                                                      ByVal SIDAreaSulFileDiInput As Guid, _
                                                      ByVal SIDSitoSulFileDiInput As Guid, _
                                                      ByVal SIDBuildingSulFileDiInput As Guid, _
                                                      ByVal SIDPianoSulFileDiInput As Guid, _
                                                      ByVal SIDRoomSulFileDiInput As Guid, _
                                                      ByVal SIDPostazioneSulFileDiInput As Guid, _
                                                      ByRef SIDHardwareOggettoSulDatabase As Guid, _
                                                      ByVal SerialNumberSulFileDiInput As String, _
                                                      ByVal MatricolaSulFileDiInput As String, _
                                                      ByVal DominioWorkgroupSulFileDiInput As String, _
                                                      ByVal NomeNetBIOSSulFileDiInput As String, _
                                                      ByVal IndirizzoMACSulFileDiInput As String, _
                                                      ByVal UUIDSulFileDiInput As Guid) As Boolean

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        ' This instance is used here only to build the connection string, from the form's server
        ' and database names.
        Dim StoredProcedures As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim Sql As String = ""

        '----------------------------------------------------------------------
        'Controlla se l'oggetto è presente nel db in una postaz. NON congiunta
        '----------------------------------------------------------------------
        Connessione = New SqlConnection(StoredProcedures.StringaConnessione(NomeServer_internal, _
                                                                            NomeDataBase_internal))
        Try
            Connessione.Open()
        Catch exSQL As Exception
            SwErrore = True
            MsgBox(exSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not SwErrore Then
            '----------------------------------------------------------------------------
            'Verifica copia esatta dell'oggetto nel db relativamente al parametro UUID
            '----------------------------------------------------------------------------
            Sql = "Select Hardware.SIDHardware"
            Sql = Sql & " from Hardware"
            Sql = Sql & " inner join Postazioni"
            Sql = Sql & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            Sql = Sql & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
            Sql = Sql & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazioneSulFileDiInput.ToString & "'"
            Sql = Sql & "   and Postazioni.SIDArea = '" & SIDAreaSulFileDiInput.ToString & "'"
            Sql = Sql & "   and Postazioni.SIDSito = '" & SIDSitoSulFileDiInput.ToString & "'"
            Sql = Sql & "   and Postazioni.SIDBuilding = '" & SIDBuildingSulFileDiInput.ToString & "'"
            Sql = Sql & "   and Postazioni.SIDPiano = '" & SIDPianoSulFileDiInput.ToString & "'"
            Sql = Sql & "   and Postazioni.SIDRoom = '" & SIDRoomSulFileDiInput.ToString & "'"
            Sql = Sql & "   and Hardware.SIDPostazione = '" & SIDPostazioneSulFileDiInput.ToString & "'"
            ' upper() on both sides makes the text comparison case-insensitive whatever the column
            ' collation is. Every field must match. A NULL column never compares equal, so a row
            ' holding NULL in any of these fields is never found.
            Sql = Sql & "   and upper(Hardware.SerialNumber) = upper(@SerialNumber)"
            Sql = Sql & "   and upper(Hardware.Matricola) = upper(@Matricola)"
            Sql = Sql & "   and upper(Hardware.DominioWorkGroup) = upper(@DominioWorkGroup)"
            Sql = Sql & "   and upper(Hardware.NomeNetBIOS) = upper(@NomeNetBIOS)"
            Sql = Sql & "   and upper(Hardware.IndirizzoMAC) = upper(@IndirizzoMAC)"
            Sql = Sql & "   and Hardware.UUID = '" & UUIDSulFileDiInput.ToString & "'"
            Comando = New SqlCommand(Sql, Connessione)
            ' Nothing inputs become empty strings, so they match only stored empty strings, never
            ' NULL.
            Comando.Parameters.AddWithValue("@SerialNumber", If(SerialNumberSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@Matricola", If(MatricolaSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@DominioWorkGroup", If(DominioWorkgroupSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@NomeNetBIOS", If(NomeNetBIOSSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@IndirizzoMAC", If(IndirizzoMACSulFileDiInput, ""))

            Try
                MyReader = Comando.ExecuteReader()
            Catch exSQL As Exception
                SwErrore = True
                MsgBox(exSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not SwErrore Then
                With MyReader
                    If .HasRows Then
                        .Read()
                        OggettoESATTOPresenteNelDatabaseInPostazioneEsatta = True
                        ' The first row wins if several hardware rows match, since the query has
                        ' no ORDER BY.
                        SIDHardwareOggettoSulDatabase = .GetGuid(0)
                    Else
                        OggettoESATTOPresenteNelDatabaseInPostazioneEsatta = False
                        SIDHardwareOggettoSulDatabase = GUID_NULLO
                    End If

                    .Close()
                End With
            End If
            Connessione.Close()
        End If


    End Function

    ''' <summary>
    ''' Same match as the exact-workstation check, but with no location or workstation filter. A
    ''' match may therefore be in any workstation of the organisation, including the one being
    ''' imported. On a match, it returns that item's full location, workstation and hardware key.
    ''' </summary>
    Public Function OggettoESATTOPresenteNelDatabaseInPostazioneDiversa(ByVal NomeServer As String, _
                                              ByVal NomeDataBase As String, _
                                              ByVal ConnectionTimeOut As Short, _
                                              ByVal Organizzazione As Guid, _
                                              ByRef SIDAreaSulDatabase As Guid, _
                                              ByRef SIDSitoSulDatabase As Guid, _
                                              ByRef SIDBuildingSulDatabase As Guid, _
                                              ByRef SIDPianoSulDatabase As Guid, _
                                              ByRef SIDRoomSulDatabase As Guid, _
                                              ByRef SIDPostazioneSulDatabase As Guid, _
                                              ByRef SIDHardwareOggettoSulDatabase As Guid, _
                                              ByVal SerialNumberSulFileDiInput As String, _
                                              ByVal MatricolaSulFileDiInput As String, _
                                              ByVal DominioWorkgroupSulFileDiInput As String, _
                                              ByVal NomeNetBIOSSulFileDiInput As String, _
                                              ByVal IndirizzoMACSulFileDiInput As String, _
                                              ByVal UUIDSulFileDiInput As Guid) As Boolean

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim StoredProcedures As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim Indice As Integer
        Dim Sql2 As String = ""


        ' False is set up front, so a connection or query error returns False. In that case the
        ' ByRef SIDs keep the values passed in, because only the read branch below assigns them.
        OggettoESATTOPresenteNelDatabaseInPostazioneDiversa = False

        '----------------------------------------------------------------------
        'Controlla se l'oggetto è presente nel db in una postaz. NON congiunta
        '----------------------------------------------------------------------
        Connessione = New SqlConnection(StoredProcedures.StringaConnessione(NomeServer_internal, _
                                                                            NomeDataBase_internal))
        Try
            Connessione.Open()
        Catch exSQL As Exception
            SwErrore = True
            MsgBox(exSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not SwErrore Then
            '----------------------------------------------------------------------------
            'Verifica copia esatta dell'oggetto nel db relativamente al parametro UUID
            '----------------------------------------------------------------------------
            Sql2 = "Select Postazioni.SIDArea, Postazioni.SIDSito, Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom, Hardware.SIDPostazione, Hardware.SIDHardware"
            Sql2 = Sql2 & " from Hardware"
            Sql2 = Sql2 & " inner join Postazioni"
            Sql2 = Sql2 & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            Sql2 = Sql2 & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
            Sql2 = Sql2 & " where Hardware.SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Sql2 = Sql2 & "   and upper(Hardware.SerialNumber) = upper(@SerialNumber)"
            Sql2 = Sql2 & "   and upper(Hardware.Matricola) = upper(@Matricola)"
            Sql2 = Sql2 & "   and upper(Hardware.DominioWorkGroup) = upper(@DominioWorkGroup)"
            Sql2 = Sql2 & "   and upper(Hardware.NomeNetBIOS) = upper(@NomeNetBIOS)"
            Sql2 = Sql2 & "   and upper(Hardware.IndirizzoMAC) = upper(@IndirizzoMAC)"
            Sql2 = Sql2 & "   and UUID = '" & UUIDSulFileDiInput.ToString & "'"
            Comando = New SqlCommand(Sql2, Connessione)
            Comando.Parameters.AddWithValue("@SerialNumber", If(SerialNumberSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@Matricola", If(MatricolaSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@DominioWorkGroup", If(DominioWorkgroupSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@NomeNetBIOS", If(NomeNetBIOSSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@IndirizzoMAC", If(IndirizzoMACSulFileDiInput, ""))

            Try
                MyReader = Comando.ExecuteReader()
            Catch exSQL As Exception
                SwErrore = True
                MsgBox(exSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not SwErrore Then
                With MyReader
                    If .HasRows Then
                        .Read()
                        OggettoESATTOPresenteNelDatabaseInPostazioneDiversa = True
                        ' Indice walks the columns in SELECT order: SIDArea is column 0, SIDRoom
                        ' is 4, SIDPostazione is 5 and SIDHardware is 6. Adding or reordering a
                        ' selected column means changing these reads to match.
                        Indice = 0
                        SIDAreaSulDatabase = .GetGuid(Indice)
                        Indice += 1
                        SIDSitoSulDatabase = .GetGuid(Indice)
                        Indice += 1
                        SIDBuildingSulDatabase = .GetGuid(Indice)
                        Indice += 1
                        SIDPianoSulDatabase = .GetGuid(Indice)
                        Indice += 1
                        SIDRoomSulDatabase = .GetGuid(Indice)
                        Indice += 1
                        SIDPostazioneSulDatabase = .GetGuid(Indice)
                        Indice += 1
                        SIDHardwareOggettoSulDatabase = .GetGuid(Indice)
                    Else
                        OggettoESATTOPresenteNelDatabaseInPostazioneDiversa = False
                        ' No match clears every ByRef output to GUID_NULLO, so a caller never sees
                        ' a stale location alongside a False result.
                        SIDAreaSulDatabase = GUID_NULLO
                        SIDSitoSulDatabase = GUID_NULLO
                        SIDBuildingSulDatabase = GUID_NULLO
                        SIDPianoSulDatabase = GUID_NULLO
                        SIDRoomSulDatabase = GUID_NULLO
                        SIDPostazioneSulDatabase = GUID_NULLO
                        SIDHardwareOggettoSulDatabase = GUID_NULLO

                    End If

                    .Close()
                End With
            End If
            Connessione.Close()
        End If

    End Function

End Class
