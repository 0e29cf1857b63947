Partial Public Class Icone

    ''' <summary>
    ''' Text of the last hardware object or model described by GeneraStringaEstesaDescrizioneOggettoHardware
    ''' or GeneraStringaIconaPerModello. Callers read it right after the call, before the next one.
    ''' </summary>
    Public StringaHardwareCorrente As String

    ''' <summary>
    ''' The list of every dynamic icon, filled by InizializzaIconeDinamiche and by the CodiceIcona* lookups.
    ''' </summary>
    Public ReadOnly Property ImageListDinamica() As System.Windows.Forms.ImageList
        Get
            Return ImageListIconeDinamiche_internal
        End Get
    End Property

    Private ReadOnly Property ConnectionTimeOut() As Integer
        Get
            Return ConnectionTimeOut_internal
        End Get
    End Property

    ''' <summary>
    ''' Sets StringaHardwareCorrente to: type maker model "description" (NetBIOS name), the same order as
    ''' the database function FNHardwareObjectDescription; a missing type, maker or model reads "non definito".
    ''' Returns True when the object is found. A missing object gives Eliminato, a failed connection or
    ''' query gives the SID as text; both return False.
    ''' </summary>
    Public Function GeneraStringaEstesaDescrizioneOggettoHardware(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid) As Boolean
        Dim Query As String = "Select TipiHardware.DescrizioneTipoHardware, ProduttoriHardware.DescrizioneProduttore, ModelliHardware.DescrizioneModello," &
                              "   Hardware.DescrizioneHardware, Hardware.NomeNetBIOS" &
                              " from Hardware" &
                              " left join TipiHardware on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" &
                              "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware" &
                              " left join ProduttoriHardware on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" &
                              "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware" &
                              "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware" &
                              " left join ModelliHardware on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione" &
                              "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware" &
                              "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware" &
                              "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware" &
                              " where Hardware.SIDOrganizzazione = @SIDOrganizzazione" &
                              "   and Hardware.SIDHardware = @SIDHardware"
        Dim Riga() As Object = LeggiPrimaRiga(NomeServer, NomeDataBase, Query,
                                              New System.Data.SqlClient.SqlParameter("@SIDOrganizzazione", SIDOrganizzazione),
                                              New System.Data.SqlClient.SqlParameter("@SIDHardware", SIDHardware))
        If Riga Is Nothing Then
            StringaHardwareCorrente = SIDHardware.ToString
            Return False
        ElseIf Riga.Length = 0 Then
            StringaHardwareCorrente = My.Resources.Eliminato
            Return False
        End If
        StringaHardwareCorrente = DescrizioneModello(Riga(0), Riga(1), Riga(2))
        If Trim(Riga(3) & "") <> "" Then StringaHardwareCorrente &= " """ & Trim(Riga(3)) & """"
        If Trim(Riga(4) & "") <> "" Then StringaHardwareCorrente &= " (" & Trim(Riga(4)) & ")"
        Return True
    End Function

    ''' <summary>
    ''' The extended description of a hardware object for the print modules; same text and result as
    ''' GeneraStringaEstesaDescrizioneOggettoHardware.
    ''' </summary>
    Public Function GeneraStringaEstesaDescrizioneOggettoHardwarePerModuloStampaPostazione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid) As Boolean
        Return GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware)
    End Function

    ''' <summary>
    ''' Sets StringaHardwareCorrente to: type maker model of a hardware model (no object yet), each
    ''' missing or unreadable part reading "non definito".
    ''' </summary>
    Public Sub GeneraStringaIconaPerModello(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoHardware As Guid, ByVal SIDProduttoreHardware As Guid, ByVal SIDModelloHardware As Guid)
        Dim Query As String = "Select TipiHardware.DescrizioneTipoHardware, ProduttoriHardware.DescrizioneProduttore, ModelliHardware.DescrizioneModello" &
                              " from TipiHardware" &
                              " left join ProduttoriHardware on TipiHardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" &
                              "   and TipiHardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware" &
                              "   and ProduttoriHardware.SIDProduttoreHardware = @SIDProduttoreHardware" &
                              " left join ModelliHardware on ProduttoriHardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione" &
                              "   and ProduttoriHardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware" &
                              "   and ProduttoriHardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware" &
                              "   and ModelliHardware.SIDModelloHardware = @SIDModelloHardware" &
                              " where TipiHardware.SIDOrganizzazione = @SIDOrganizzazione" &
                              "   and TipiHardware.SIDTipoHardware = @SIDTipoHardware"
        Dim Riga() As Object = LeggiPrimaRiga(NomeServer, NomeDataBase, Query,
                                              New System.Data.SqlClient.SqlParameter("@SIDOrganizzazione", SIDOrganizzazione),
                                              New System.Data.SqlClient.SqlParameter("@SIDTipoHardware", SIDTipoHardware),
                                              New System.Data.SqlClient.SqlParameter("@SIDProduttoreHardware", SIDProduttoreHardware),
                                              New System.Data.SqlClient.SqlParameter("@SIDModelloHardware", SIDModelloHardware))
        If Riga Is Nothing OrElse Riga.Length = 0 Then Riga = New Object(2) {}
        StringaHardwareCorrente = DescrizioneModello(Riga(0), Riga(1), Riga(2))
    End Sub

    ''' <summary>
    ''' Same as ModificaIconaHardware, for a file extension from EstensioniFile: the cached image of the
    ''' extension (CodiceIconaDinamicaEstensioneFile) is replaced by the icon now stored. Errors leave the
    ''' list unchanged and are not reported to the caller.
    ''' </summary>
    Public Sub ModificaIconaEstensioneFile(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal Estensione As String)
        Dim Riga() As Object = LeggiPrimaRiga(NomeServer, NomeDataBase,
                                              "Select Icona from EstensioniFile where upper(EstensioneFile) = @EstensioneFile",
                                              New System.Data.SqlClient.SqlParameter("@EstensioneFile", UCase(Estensione)))
        If Riga Is Nothing OrElse Riga.Length = 0 Then Exit Sub
        Dim Immagine As Image
        Try
            Immagine = Image.FromStream(New System.IO.MemoryStream(CType(Riga(0), Byte())))
        Catch ex As Exception
            Exit Sub
        End Try
        ImageListIconeDinamiche_internal.Images.Item(CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, Estensione)) = CType(Immagine.Clone, Image)
    End Sub

    ''' <summary>
    ''' Type, maker and model descriptions joined by spaces; an empty one reads "non definito".
    ''' </summary>
    Private Function DescrizioneModello(ByVal Tipo As Object, ByVal Produttore As Object, ByVal Modello As Object) As String
        Dim TestoTipo As String = Trim(Tipo & "")
        Dim TestoProduttore As String = Trim(Produttore & "")
        Dim TestoModello As String = Trim(Modello & "")
        If TestoTipo = "" Then TestoTipo = My.Resources.Tipo_non_definito
        If TestoProduttore = "" Then TestoProduttore = My.Resources.Produttore_non_definito
        If TestoModello = "" Then TestoModello = My.Resources.Modello_non_definito
        Return TestoTipo & " " & TestoProduttore & " " & TestoModello
    End Function

    ''' <summary>
    ''' The values of the first row of Query (NULL as Nothing); an empty array when there is no row,
    ''' Nothing when the connection or the query fails.
    ''' </summary>
    Private Function LeggiPrimaRiga(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal Query As String, ByVal ParamArray Parametri() As System.Data.SqlClient.SqlParameter) As Object()
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        Try
            Using Connessione As New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
                Connessione.Open()
                Using Comando As New System.Data.SqlClient.SqlCommand(Query, Connessione)
                    Comando.Parameters.AddRange(Parametri)
                    Using Lettore As System.Data.SqlClient.SqlDataReader = Comando.ExecuteReader()
                        If Not Lettore.Read() Then Return New Object() {}
                        Dim Valori(Lettore.FieldCount - 1) As Object
                        For Indice As Integer = 0 To Lettore.FieldCount - 1
                            If Not Lettore.IsDBNull(Indice) Then Valori(Indice) = Lettore.GetValue(Indice)
                        Next
                        Return Valori
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
