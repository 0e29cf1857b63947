Partial Public Class Asset

    ''' <summary>
    ''' Icon of a 3.5 connector node. The status comes from RecuperaStatoConnettore350 and is handed
    ''' back through Stato; the icon family follows the connector GUID (LanleRixCon, BrariDex for
    ''' Microsoft SCCM, the web and portal connectors, any other GUID an open connector).
    ''' </summary>
    Private Function RecuperaImmagineConnettore350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal GUIDConnettore As Guid, ByVal NomeServerConnettore As String, ByRef Stato As LanleRix.StoredProcedures.ConnectorStatus) As Integer
        Dim Famiglia As String
        Stato = RecuperaStatoConnettore350(NomeServer, NomeDataBase, GUIDConnettore, NomeServerConnettore)
        Select Case GUIDConnettore
            Case FunzioniRentador.LanleRixConGUID
                Famiglia = "LANLERIX"
            Case FunzioniRentador.BrariDexGUID
                Famiglia = "MICROSOFT"
            Case FunzioniRentador.LanleRixWebGUID, FunzioniRentador.LanleRixPortalGUID
                Famiglia = "WEB"
            Case Else
                Famiglia = "OPEN"
        End Select
        Return IndiceImmagineConnettore(Famiglia, Stato)
    End Function

    ''' <summary>
    ''' Icon of a connector node of a database before 3.5, whose connectors are Windows services
    ''' known by machine and service name (LOGIXCON, LOGIXWEB, the SCCM one otherwise). A service
    ''' that cannot be queried shows as unreachable.
    ''' </summary>
    Private Function RecuperaImmagineConnettore250(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal NomeServerConnettore As String, ByVal NomeServizioNT As String) As Integer
        Dim Famiglia As String
        Dim Stato As LanleRix.StoredProcedures.ConnectorStatus
        Select Case UCase(NomeServizioNT)
            Case "LOGIXCON"
                Famiglia = "LANLERIX"
            Case "LOGIXWEB"
                Famiglia = "WEB"
            Case Else
                Famiglia = "MICROSOFT"
        End Select
        Try
            Using Servizio As New ServiceProcess.ServiceController(NomeServizioNT, NomeServerConnettore)
                Select Case Servizio.Status
                    Case ServiceProcess.ServiceControllerStatus.Running
                        Stato = LanleRix.StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING
                    Case ServiceProcess.ServiceControllerStatus.Paused
                        Stato = LanleRix.StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_PAUSED
                    Case Else
                        Stato = LanleRix.StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_STOPPED
                End Select
            End Using
        Catch ex As Exception
            Stato = LanleRix.StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_WARNING
        End Try
        Return IndiceImmagineConnettore(Famiglia, Stato)
    End Function

    ''' <summary>
    ''' Running: started icon; stopped or paused: stopped icon; warning (unknown or not answering):
    ''' unreachable icon; error: no-console icon; forbidden: the forbidden connector icon; web: the
    ''' plain icon of the family.
    ''' </summary>
    Private Function IndiceImmagineConnettore(ByVal Famiglia As String, ByVal Stato As LanleRix.StoredProcedures.ConnectorStatus) As Integer
        Dim Chiave As String = "IMMAGINE_CONNETTORE_" & Famiglia
        Select Case Stato
            Case LanleRix.StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING
                Chiave &= "_AVVIATO"
            Case LanleRix.StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_STOPPED, LanleRix.StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_PAUSED
                Chiave &= "_ARRESTATO"
            Case LanleRix.StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_WARNING
                Chiave &= "_IRRAGGIUNGIBILE"
            Case LanleRix.StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_ERROR
                Chiave &= "_NOCONSOLE"
            Case LanleRix.StoredProcedures.ConnectorStatus.CONNECTOR_FORBIDDEN
                Chiave = "IMMAGINE_CONNETTORE_VIETATO"
        End Select
        Return Icone_internal.ImageListDinamica.Images.IndexOfKey(CStr(CallByName(Icone_internal, Chiave, CallType.Get)))
    End Function

End Class
