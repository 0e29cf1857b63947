''' <summary>
''' Builds display strings for a hardware item or a workstation from SQL Server tables, each
''' selected by an organization GUID plus the item's own GUID. Each function opens its own
''' connection from the string that SP.StringaConnessione returns, runs one query built by string
''' concatenation, reads at most the first row and closes everything before returning. The returned
''' string carries every outcome: the description on success, the exception message if opening or
''' executing fails, or the Eliminato resource text followed by the GUID when no row matches. The
''' functions share no state and can be called in any order.
''' </summary>
Module FunzioniComuni25

#Region "RAGGRUPPATE"

#Region "DESCRIZIONI OGGETTI"

#Region "OGGETTO: Hardware"

#Region "GRUPPO: Lettura"
    ''' <summary>
    ''' Returns "type producer model" followed by the quoted free-text description and the NetBIOS
    ''' name in parentheses, each part only when present. Example: Laptop, P1, M2, "Reception", PC01
    ''' gives: Laptop P1 M2 "Reception" (PC01).
    ''' </summary>
    Public Function LeggiDatiOggettoHardware_DescrizioneHardwareEstesa250(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid) As String
        Dim Errore As String = ""
        Dim DominioWorkgroup_Hardware As String = ""
        Dim NomeNetBIOS_Hardware As String = ""
        Dim DescrizioneHardware_Hardware As String = ""
        Dim DescrizioneTipoHardware_TipoHardware As String
        Dim DescrizioneProduttore_ProduttoreHardware As String
        Dim DescrizioneModello_ModelloHardware As String
        ' SP is used only to obtain the connection string; the timeout is handed to its
        ' constructor.
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut)
        Dim SeconaParte_DescrizioneHardware As String = ""
        Dim Terza_parte_Descrizione_hardware As String = ""
        Dim ConnAdmin As System.Data.SqlClient.SqlConnection
        Dim CmdAdmin As System.Data.SqlClient.SqlCommand
        Dim RRAdmin As System.Data.SqlClient.SqlDataReader
        Dim ErroreFunzione As Boolean
        Dim Comando As String = ""
        Dim I As Integer
        ' The connection is created outside the Try, so only a failure in Open is caught and
        ' turned into the returned message.
        ConnAdmin = New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            ConnAdmin.Open()
        Catch ex As Exception
            ErroreFunzione = True : Errore = ex.Message
        End Try
        If Not ErroreFunzione Then
            ' Inner joins mean a hardware row whose type, producer or model row is missing returns
            ' no row, and is then reported as Eliminato just like a deleted item.
            Comando = "Select Hardware.DominioWorkgroup, Hardware.NomeNetBIOS, Hardware.DescrizioneHardware,"
            Comando = Comando & "   TipiHardware.DescrizioneTipoHardware, ProduttoriHardware.DescrizioneProduttore, ModelliHardware.DescrizioneModello"
            Comando = Comando & " from Hardware"
            Comando = Comando & " inner join TipiHardware"
            Comando = Comando & "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            Comando = Comando & "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            Comando = Comando & " inner join ProduttoriHardware"
            Comando = Comando & "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            Comando = Comando & "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            Comando = Comando & "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
            Comando = Comando & " inner join ModelliHardware"
            Comando = Comando & "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            Comando = Comando & "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            Comando = Comando & "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            Comando = Comando & "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
            ' The GUIDs are embedded as quoted text in their standard hyphenated form rather than
            ' passed as parameters.
            Comando = Comando & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Comando = Comando & "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"
            CmdAdmin = New System.Data.SqlClient.SqlCommand(Comando, ConnAdmin)
            Try
                RRAdmin = CmdAdmin.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True : Errore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With RRAdmin
                    ' Only the first row is read; the organization and hardware GUIDs together are
                    ' expected to identify one item.
                    If .HasRows Then
                        .Read()
                        I = 0
                        ' Columns are read by position in SELECT order, so reordering the column
                        ' list breaks this mapping. GetString throws on a NULL column, and that
                        ' exception is not caught here.
                        DominioWorkgroup_Hardware = .GetString(I).Trim() : I = I + 1
                        NomeNetBIOS_Hardware = .GetString(I).Trim() : I = I + 1
                        DescrizioneHardware_Hardware = .GetString(I).Trim() : I = I + 1
                        DescrizioneTipoHardware_TipoHardware = .GetString(I).Trim() : I = I + 1
                        DescrizioneProduttore_ProduttoreHardware = .GetString(I).Trim() : I = I + 1
                        DescrizioneModello_ModelloHardware = .GetString(I).Trim()
                        ' SeconaParte is only tested for emptiness below; the text actually
                        ' appended is the bare NetBIOS name, so the domain never reaches the
                        ' result.
                        If NomeNetBIOS_Hardware <> "" Then
                            If DominioWorkgroup_Hardware <> "" Then
                                SeconaParte_DescrizioneHardware = DominioWorkgroup_Hardware & "\" & NomeNetBIOS_Hardware
                            Else
                                SeconaParte_DescrizioneHardware = NomeNetBIOS_Hardware
                            End If
                        End If
                        If DescrizioneHardware_Hardware <> "" Then
                            ' The description is wrapped in literal double quotes, written as
                            ' doubled quotes inside the VB string.
                            Terza_parte_Descrizione_hardware = """" & DescrizioneHardware_Hardware & """"
                        End If
                        If SeconaParte_DescrizioneHardware <> "" Then
                            ' A space goes before the parenthesis only when a quoted description
                            ' precedes it. With no description the result is "Laptop P1 M2
                            ' (PC01)".
                            If Terza_parte_Descrizione_hardware.Trim <> "" Then
                                Terza_parte_Descrizione_hardware = Terza_parte_Descrizione_hardware & " (" & NomeNetBIOS_Hardware & ")"
                            Else
                                Terza_parte_Descrizione_hardware = Terza_parte_Descrizione_hardware & "(" & NomeNetBIOS_Hardware & ")"
                            End If
                        End If
                        ' Without a NetBIOS name or a description the third part is empty, so the
                        ' result ends with a trailing space, e.g. "Laptop P1 M2 ".
                        Errore = DescrizioneTipoHardware_TipoHardware & " " & DescrizioneProduttore_ProduttoreHardware & " " & DescrizioneModello_ModelloHardware & " " & Terza_parte_Descrizione_hardware
                    Else
                        ' No matching row returns the localized Eliminato text with the GUID, e.g.
                        ' "<Eliminato>: 1b2c...". Callers cannot tell this apart from a
                        ' description by type alone.
                        Errore = My.Resources.Eliminato & ": " & SIDHardware.ToString
                    End If
                    ' The reader is closed inside the success branch; it is never assigned when
                    ' ExecuteReader failed.
                    .Close()
                End With
            End If
        End If
        ' Close runs on every path that reaches it, including a failed Open. Closing a connection
        ' that never opened has no effect.
        ConnAdmin.Close()

        Return Errore
    End Function
    ''' <summary>
    ''' Short variant of the extended description: only "type producer model", e.g. "Laptop P1 M2",
    ''' with no description text or network name.
    ''' </summary>
    Public Function LeggiDatiOggettoHardware_DescrizioneTipoHardware250(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid) As String
        Dim Errore As String = ""
        Dim DescrizioneTipoHardware_TipoHardware As String
        Dim DescrizioneProduttore_ProduttoreHardware As String
        Dim DescrizioneModello_ModelloHardware As String
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut)
        Dim Comando As String = ""
        Dim I As Integer
        Dim ConnAdmin As System.Data.SqlClient.SqlConnection
        Dim CmdAdmin As System.Data.SqlClient.SqlCommand
        Dim RRAdmin As System.Data.SqlClient.SqlDataReader
        Dim ErroreFunzione As Boolean
        ConnAdmin = New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            ConnAdmin.Open()
        Catch ex As Exception
            ErroreFunzione = True : Errore = ex.Message
        End Try
        If Not ErroreFunzione Then
            ' Same joins and filter as the extended version, selecting only the three lookup
            ' descriptions; the same missing-lookup rule applies.
            Comando = "Select TipiHardware.DescrizioneTipoHardware, ProduttoriHardware.DescrizioneProduttore, ModelliHardware.DescrizioneModello"
            Comando = Comando & " from Hardware"
            Comando = Comando & " inner join TipiHardware"
            Comando = Comando & "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            Comando = Comando & "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            Comando = Comando & " inner join ProduttoriHardware"
            Comando = Comando & "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            Comando = Comando & "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            Comando = Comando & "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
            Comando = Comando & " inner join ModelliHardware"
            Comando = Comando & "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            Comando = Comando & "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            Comando = Comando & "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            Comando = Comando & "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
            Comando = Comando & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Comando = Comando & "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"
            CmdAdmin = New System.Data.SqlClient.SqlCommand(Comando, ConnAdmin)
            Try
                RRAdmin = CmdAdmin.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True : Errore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With RRAdmin
                    If .HasRows Then
                        .Read()
                        I = 0
                        ' Positional reads again follow the SELECT order: type, producer, model.
                        DescrizioneTipoHardware_TipoHardware = .GetString(I).Trim() : I = I + 1
                        DescrizioneProduttore_ProduttoreHardware = .GetString(I).Trim() : I = I + 1
                        DescrizioneModello_ModelloHardware = .GetString(I).Trim()
                        ' Missing lookups cannot occur here because the inner joins already
                        ' dropped such rows; empty descriptions still leave double spaces.
                        Errore = DescrizioneTipoHardware_TipoHardware & " " & DescrizioneProduttore_ProduttoreHardware & " " & DescrizioneModello_ModelloHardware
                    Else
                        Errore = My.Resources.Eliminato & ": " & SIDHardware.ToString
                    End If
                    .Close()
                End With
            End If
        End If
        ConnAdmin.Close()

        Return Errore
    End Function
#End Region

#End Region

#Region "OGGETTO: Postazione"

#Region "GRUPPO: Lettura"
    ''' <summary>
    ''' Returns the workstation's stored description as is, with no composition from other tables.
    ''' </summary>
    Public Function LeggiDatiPostazione_DescrizionePostazioneEstesa250(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid) As String
        Dim Errore As String = ""
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut)
        Dim Comando As String = ""
        Dim I As Integer
        Dim ConnAdmin As System.Data.SqlClient.SqlConnection
        Dim CmdAdmin As System.Data.SqlClient.SqlCommand
        Dim RRAdmin As System.Data.SqlClient.SqlDataReader
        Dim ErroreFunzione As Boolean
        ConnAdmin = New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            ConnAdmin.Open()
        Catch ex As Exception
            ErroreFunzione = True : Errore = ex.Message
        End Try
        If Not ErroreFunzione Then
            ' Single-table lookup, so unlike the hardware functions a row is found whenever the
            ' workstation itself exists.
            Comando = "select DescrizionePostazione"
            Comando = Comando & " from Postazioni"
            Comando = Comando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Comando = Comando & "   and SIDPostazione = '" & SIDPostazione.ToString & "'"
            CmdAdmin = New System.Data.SqlClient.SqlCommand(Comando, ConnAdmin)
            Try
                RRAdmin = CmdAdmin.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True : Errore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With RRAdmin
                    If .HasRows Then
                        .Read()
                        I = 0
                        ' The trimmed description is returned directly; a blank description yields
                        ' an empty string, the same value as the initial Errore.
                        Errore = .GetString(I).Trim()
                    Else
                        ' Same not-found convention as the hardware functions, using the
                        ' workstation GUID.
                        Errore = My.Resources.Eliminato & ": " & SIDPostazione.ToString
                    End If
                    .Close()
                End With
            End If
        End If
        ' The reader was already closed above, so only the connection remains to release.
        ConnAdmin.Close()

        Return Errore
    End Function
#End Region

#End Region

#End Region

#End Region

End Module
