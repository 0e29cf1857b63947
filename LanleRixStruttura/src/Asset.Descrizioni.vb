''' <summary>
''' Descriptions of the structure items, read by their keys within the organization. Like
''' ModuliComuni's readers they return the trimmed description, the item's GUID as text when no row
''' matches, or the error message when the read fails.
''' </summary>
Partial Public Class Asset

    ''' <summary>
    ''' Every reader passes its keys from the organization down, with the item's own key last. That
    ''' last key is the one returned as text when no row matches, so a missing area comes back as
    ''' SIDArea.ToString().
    ''' </summary>
    Private Function LeggiDescrizioneArea(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid) As String
        Return LeggiDescrizioneConChiavi(NomeServer, NomeDataBase, "Select DescrizioneArea from Aree where SIDOrganizzazione = @SIDOrganizzazione and SIDArea = @SIDArea", {"SIDOrganizzazione", "SIDArea"}, {SIDOrganizzazione, SIDArea})
    End Function

    ''' <summary>
    ''' The query matches the whole chain of parent keys. A site stored under a different area than
    ''' the one passed in gives no row, so the SIDSito text is returned.
    ''' </summary>
    Private Function LeggiDescrizioneSito(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDSito As Guid) As String
        Return LeggiDescrizioneConChiavi(NomeServer, NomeDataBase, "Select DescrizioneSito from Siti where SIDOrganizzazione = @SIDOrganizzazione and SIDArea = @SIDArea and SIDSito = @SIDSito", {"SIDOrganizzazione", "SIDArea", "SIDSito"}, {SIDOrganizzazione, SIDArea, SIDSito})
    End Function

    ''' <summary>
    ''' Like the site, a building matches only under the exact organization, area and site passed
    ''' in.
    ''' </summary>
    Private Function LeggiDescrizioneBuilding(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDSito As Guid, ByVal SIDBuilding As Guid) As String
        Return LeggiDescrizioneConChiavi(NomeServer, NomeDataBase, "Select DescrizioneBuilding from Buildings where SIDOrganizzazione = @SIDOrganizzazione and SIDArea = @SIDArea and SIDSito = @SIDSito and SIDBuilding = @SIDBuilding", {"SIDOrganizzazione", "SIDArea", "SIDSito", "SIDBuilding"}, {SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding})
    End Function

    Private Function LeggiDescrizionePiano(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDSito As Guid, ByVal SIDBuilding As Guid, ByVal SIDPiano As Guid) As String
        Return LeggiDescrizioneConChiavi(NomeServer, NomeDataBase, "Select DescrizionePiano from Piani where SIDOrganizzazione = @SIDOrganizzazione and SIDArea = @SIDArea and SIDSito = @SIDSito and SIDBuilding = @SIDBuilding and SIDPiano = @SIDPiano", {"SIDOrganizzazione", "SIDArea", "SIDSito", "SIDBuilding", "SIDPiano"}, {SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano})
    End Function

    ''' <summary>
    ''' A room needs all five parent keys to match. When nothing matches, SIDRoom, the sixth and
    ''' last key, is the text returned.
    ''' </summary>
    Private Function LeggiDescrizioneRoom(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDSito As Guid, ByVal SIDBuilding As Guid, ByVal SIDPiano As Guid, ByVal SIDRoom As Guid) As String
        Return LeggiDescrizioneConChiavi(NomeServer, NomeDataBase, "Select DescrizioneRoom from Rooms where SIDOrganizzazione = @SIDOrganizzazione and SIDArea = @SIDArea and SIDSito = @SIDSito and SIDBuilding = @SIDBuilding and SIDPiano = @SIDPiano and SIDRoom = @SIDRoom", {"SIDOrganizzazione", "SIDArea", "SIDSito", "SIDBuilding", "SIDPiano", "SIDRoom"}, {SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom})
    End Function

    ''' <summary>
    ''' Cost centres hang directly off the organization and do not use the area chain.
    ''' </summary>
    Private Function LeggiDescrizioneCentroCosto(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDCentroCosto As Guid) As String
        Return LeggiDescrizioneConChiavi(NomeServer, NomeDataBase, "Select DescrizioneCentroCosto from CentriCosto where SIDOrganizzazione = @SIDOrganizzazione and SIDCentroCosto = @SIDCentroCosto", {"SIDOrganizzazione", "SIDCentroCosto"}, {SIDOrganizzazione, SIDCentroCosto})
    End Function

    ''' <summary>
    ''' A sub cost centre is found only under its parent cost centre.
    ''' </summary>
    Private Function LeggiDescrizioneCentroSubCosto(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDCentroCosto As Guid, ByVal SIDCentroSubCosto As Guid) As String
        Return LeggiDescrizioneConChiavi(NomeServer, NomeDataBase, "Select DescrizioneCentroSubCosto from CentriSubCosto where SIDOrganizzazione = @SIDOrganizzazione and SIDCentroCosto = @SIDCentroCosto and SIDCentroSubCosto = @SIDCentroSubCosto", {"SIDOrganizzazione", "SIDCentroCosto", "SIDCentroSubCosto"}, {SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto})
    End Function

    ''' <summary>
    ''' A 2.5 contract belongs to the organization, not to a supplier.
    ''' </summary>
    Private Function LeggiDescrizioneContratto250(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDContratto As Guid) As String
        Return LeggiDescrizioneConChiavi(NomeServer, NomeDataBase, "Select DescrizioneContratto from Contratti where SIDOrganizzazione = @SIDOrganizzazione and SIDContratto = @SIDContratto", {"SIDOrganizzazione", "SIDContratto"}, {SIDOrganizzazione, SIDContratto})
    End Function

    ''' <summary>
    ''' NomiChiavi and Chiavi are paired by index, so NomiChiavi(i) names the parameter for
    ''' Chiavi(i). The names are given without "@" and must match the placeholders in SQLString.
    ''' </summary>
    Private Function LeggiDescrizioneConChiavi(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SQLString As String, ByVal NomiChiavi As String(), ByVal Chiavi As Guid()) As String
        Dim Risultato As String
        Try
            ' The connection string comes from SP with this control's timeout, 30 by default.
            ' Using closes the connection even when a later step throws.
            Using Connessione As New SqlClient.SqlConnection(New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal).StringaConnessione(NomeServer, NomeDataBase))
                Connessione.Open()
                Using Comando As New SqlClient.SqlCommand(SQLString, Connessione)
                    For i As Integer = 0 To Chiavi.Length - 1
                        ' The "@" prefix is added here. AddWithValue takes the parameter type from
                        ' the Guid value.
                        Comando.Parameters.AddWithValue("@" & NomiChiavi(i), Chiavi(i))
                    Next
                    Using Riga As SqlClient.SqlDataReader = Comando.ExecuteReader
                        ' Only the first row is read, and any further rows are ignored.
                        If Riga.Read() Then
                            ' GetString on a NULL description throws, and the Catch below turns
                            ' that into the error message.
                            Risultato = Riga.GetString(0).Trim
                        Else
                            ' This returns the item's own key, not the organization's. For
                            ' example, a missing piano gives SIDPiano as text.
                            Risultato = Chiavi(Chiavi.Length - 1).ToString
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' A failure to open the connection, run the query or read the value ends here, and its
            ' message text is returned in place of a description.
            Risultato = ex.Message
        End Try
        Return Risultato
    End Function

End Class
