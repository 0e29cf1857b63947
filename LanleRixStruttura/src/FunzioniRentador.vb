''' <summary>
''' Values and helpers the structure tree and its property forms call as FunzioniRentador.X or
''' unqualified. The fixed GUIDs and the "no date" value are those of LanleRix.StoredProcedures.SP;
''' the connector GUIDs number the connectors 1 to 4 as SP does.
''' </summary>
Public Module FunzioniRentador

    Private ReadOnly Valori As New LanleRix.StoredProcedures.SP(0)

    Public ReadOnly GUID_NULLO As Guid = Valori.GUID_NULLO
    Public ReadOnly GUID_SISTEMA As Guid = Valori.GUID_SISTEMA
    Public ReadOnly GUID_POSTAZIONE_CARICO As Guid = Valori.GUID_POSTAZIONE_CARICO
    Public ReadOnly GUID_POSTAZIONE_SCARICO_250 As Guid = Valori.GUID_POSTAZIONE_SCARICO_250
    Public ReadOnly GUID_ROOM_INGRESSO As Guid = Valori.GUID_ROOM_INGRESSO
    Public ReadOnly GUID_ROOM_USCITA As Guid = Valori.GUID_ROOM_USCITA
    Public ReadOnly GUID_SOSPENSIONE_RIAPERTURA_TICKET As Guid = Valori.GUID_SOSPENSIONE_RIAPERTURA_TICKET
    Public ReadOnly GUID_SOSPENSIONE_AMMINISTRATIVA As Guid = LanleRix.Forms.ModuloFunzioni.GUID_SOSPENSIONE_AMMINISTRATIVA
    Public ReadOnly DATA_DUMMY As Date = Valori.DATA_DUMMY
    ''' <summary>
    ''' The default workstation is the system row ...0001 (011's Modulo_Comune).
    ''' </summary>
    Public ReadOnly GUID_POSTAZIONE_PREDEFINITA As Guid = Valori.GUID_SISTEMA

    Public ReadOnly LanleRixConGUID As Guid = Valori.GUID_LOGIXCON
    Public ReadOnly BrariDexGUID As Guid = Valori.GUID_BRARIDEX
    Public ReadOnly LanleRixWebGUID As Guid = Valori.GUID_LOGIXWEB
    Public ReadOnly LanleRixPortalGUID As Guid = Valori.GUID_LOGIXPORTAL

    ''' <summary>
    ''' The bytes as a SQL binary literal, 0x followed by two hex digits per byte; Nothing gives 0x0.
    ''' </summary>
    Public Function BinaryToSQLString(ByVal ValoreBinario As Byte()) As String
        Return LanleRix.Forms.ModuloFunzioni.BinaryToSQLString(ValoreBinario)
    End Function

    ''' <summary>
    ''' TCP port of a connector, read from AggiornamentoConnettori by its machine and NT service.
    ''' </summary>
    Public Function LeggiConfigurazionePortaDelConnettore(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal NomeServerConnettore As String, ByVal NomeServizioNT As String) As Integer
        Return LanleRix.Forms.ModuloFunzioni.LeggiConfigurazionePortaDelConnettore250(NomeServer, NomeDatabase, ConnectionTimeOut, NomeServerConnettore, NomeServizioNT)
    End Function

    ''' <summary>
    ''' True when the current login is sysadmin on the server or db_owner of the database; False
    ''' also when the connection or the query fails.
    ''' </summary>
    Public Function UtenteSysAdminODBOwner(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short) As Boolean
        Try
            Using Connessione As New SqlClient.SqlConnection(New LanleRix.StoredProcedures.SP(ConnectionTimeOut).StringaConnessione(NomeServer, NomeDataBase))
                Connessione.Open()
                Using Comando As New SqlClient.SqlCommand("select is_srvrolemember('sysadmin'), is_member('db_owner')", Connessione)
                    Using Lettore As SqlClient.SqlDataReader = Comando.ExecuteReader()
                        If Not Lettore.Read() Then Return False
                        Return (Not Lettore.IsDBNull(0) AndAlso Lettore.GetInt32(0) = 1) OrElse (Not Lettore.IsDBNull(1) AndAlso Lettore.GetInt32(1) = 1)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Page sizes are kept in hundredths of an inch, as PaperSize gives them.
    ''' </summary>
    Public Function ConvertiPolliciInCm(ByVal CentesimiDiPollice As Single) As Single
        Return CentesimiDiPollice * 25.4 / 1000
    End Function

    Public Function ConvertiCmInPollici(ByVal Centimetri As Single) As Single
        Return Centimetri * 1000 / 25.4
    End Function

    ''' <summary>
    ''' The load, unload, entry and exit nodes that AAA_CaricaSistema adds under an organization:
    ''' the first node below NodoOrganizzazione of that kind, or Nothing.
    ''' </summary>
    Public Function TrovaNodoCarico(ByVal NodoOrganizzazione As TreeNode) As TreeNode
        Return TrovaNodoPerTipo(NodoOrganizzazione, LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Carico)
    End Function

    Public Function TrovaNodoScarico(ByVal NodoOrganizzazione As TreeNode) As TreeNode
        Return TrovaNodoPerTipo(NodoOrganizzazione, LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Scarico)
    End Function

    Public Function TrovaNodoIngresso(ByVal NodoOrganizzazione As TreeNode) As TreeNode
        Return TrovaNodoPerTipo(NodoOrganizzazione, LanleRix.StoredProcedures.TipoNodoAlberoStruttura.PostIngresso)
    End Function

    Public Function TrovaNodoUscita(ByVal NodoOrganizzazione As TreeNode) As TreeNode
        Return TrovaNodoPerTipo(NodoOrganizzazione, LanleRix.StoredProcedures.TipoNodoAlberoStruttura.PostUscita)
    End Function

    Private Function TrovaNodoPerTipo(ByVal NodoPadre As TreeNode, ByVal Tipo As LanleRix.StoredProcedures.TipoNodoAlberoStruttura) As TreeNode
        For Each Nodo As TreeNode In NodoPadre.Nodes
            If TypeOf Nodo.Tag Is LanleRix.Forms.TipoNodo AndAlso DirectCast(Nodo.Tag, LanleRix.Forms.TipoNodo).f = Tipo Then Return Nodo
            Dim Trovato As TreeNode = TrovaNodoPerTipo(Nodo, Tipo)
            If Trovato IsNot Nothing Then Return Trovato
        Next
        Return Nothing
    End Function

End Module
