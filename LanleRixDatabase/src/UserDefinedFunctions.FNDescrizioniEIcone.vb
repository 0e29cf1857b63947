Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server

Partial Public Class UserDefinedFunctions

#Region " Funzioni definite dall'utente "

    ''' <summary>
    ''' Funzione che restituisce un'icona per un oggetto di business (visuale) relativo ad una associazione tra 
    ''' un servizio enterprise ed una organizzazione.
    ''' </summary>
    ''' <param name="SIDOrganizzazione">SID dell'organizzazione.</param>
    ''' <param name="SIDServizioEnterprise">SID del servizio enterprise.</param>
    ''' <returns>Icona dell'oggetto di business.</returns>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNEnterpriseServiceIcon( _
                        ByVal SIDOrganizzazione As SqlGuid, _
                        ByVal SIDServizioEnterprise As SqlGuid) As SqlBinary

        'Oggetti per accedere al database.
        Dim foConnection As SqlConnection
        Dim foCommand As SqlCommand
        Dim foDataReader As SqlDataReader
        Dim fsSQL As String
        Dim fbErrore As Boolean

        ' Returned when the query fails. The default icon is used only when the query succeeds and
        ' finds no row.
        Dim fsBinary As SqlBinary = StringToBinary("0x")

        foCommand = Nothing
        foDataReader = Nothing
        fsSQL = ""
        fbErrore = False

        'Istanziazione ed apertura della connessione.
        foConnection = New SqlConnection("context connection=true")
        ' The context connection runs in the caller's session and transaction, without a separate
        ' login. Reading through it requires the DataAccessKind.Read declared on the function.
        foConnection.Open()

        'Composizione delle stringa di interrogazione.
        fsSQL = "select TipoIcona"
        fsSQL = fsSQL & " from SEGruppiDiServiziServiziEnterprise"
        fsSQL = fsSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
        fsSQL = fsSQL & "   and SIDServizioEnterprise = @SIDServizioEnterprise"

        foCommand = New SqlCommand(fsSQL, foConnection)
        ' Values travel as parameters, so the SQL text is the same on every call. Under the
        ' default ANSI_NULLS setting, a NULL SID matches no row and leads to the default icon.
        foCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        foCommand.Parameters.AddWithValue("@SIDServizioEnterprise", SIDServizioEnterprise)
        Try
            ' Only errors from ExecuteReader are caught. Such a failure returns the initial value
            ' set at the start, not the default icon. Errors from Open or from reading the row are
            ' not caught.
            foDataReader = foCommand.ExecuteReader()
        Catch eccezzione As Exception
            fbErrore = True
        End Try

        If Not fbErrore Then
            With foDataReader
                ' Only the first row is read. The query has no ORDER BY, so if several rows
                ' matched, the server decides which one is returned.
                If .HasRows Then
                    'Lettura dell'icona.
                    .Read()
                    ' GetSqlBinary returns SqlBinary.Null for a NULL TipoIcona, so a stored NULL
                    ' is returned as NULL rather than as the default icon.
                    fsBinary = .GetSqlBinary(0)
                Else
                    'Restituzione dell'icona predefinita.
                    fsBinary = StringToBinary(STRINGA_ICONA_SERVIZIO_ENTERPRISE_PREDEFINITA)
                End If
                .Close()
            End With
        End If

        'Chiusura connessione
        foConnection.Close()

        ' There are three outcomes: the stored icon (NULL if stored so), the default icon when no
        ' association row exists, or the initial value when the query failed.
        Return fsBinary

    End Function 'FNEnterpriseServiceIcon

    ''' <summary>
    ''' Funzione che restituisce la descrizione per un oggetto di business (visuale) relativo ad un oggetto 
    ''' hardware associato ad una organizzazione.
    ''' </summary>
    ''' <param name="SIDOrganizzazione">SID dell'organizzazione.</param>
    ''' <param name="SIDHardware">SID dell'oggetto hardware.</param>
    ''' <returns>Descrizione dell'oggetto di business.</returns>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNHardwareObjectDescription( _
                        ByVal SIDOrganizzazione As SqlGuid, _
                        ByVal SIDHardware As SqlGuid) As SqlString

        'Oggetti per accedere al database.
        Dim foConnection As SqlConnection
        Dim foCommand As SqlCommand
        Dim foDataReader As SqlDataReader
        Dim fsSQL As String
        Dim fbErrore As Boolean

        Dim fsTipoHardware As String
        Dim fsNomeNetBIOS As String
        Dim fsTipoHardwareSDK As String
        Dim fsProduttore As String
        Dim fsModello As String

        Dim fsDescrizione As SqlString = ""

        Dim viIndiceCampo As Integer

        foCommand = Nothing
        foDataReader = Nothing
        fsSQL = ""
        fbErrore = False

        fsTipoHardware = ""
        fsNomeNetBIOS = ""
        fsProduttore = ""
        fsModello = ""
        fsTipoHardwareSDK = ""

        viIndiceCampo = 0

        'Istanziazione ed apertura della connessione.
        foConnection = New SqlConnection("context connection=true")
        foConnection.Open()

        'Composizione delle stringa di interrogazione.
        fsSQL = "select Hardware.DescrizioneHardware, Hardware.NomeNetBIOS,"
        ' Every join repeats SIDOrganizzazione and all parent keys. A maker is thus identified by
        ' organization, type and maker, and a model by organization, type, maker and model
        ' together.
        fsSQL = fsSQL & "   TipiHardware.DescrizioneTipoHardware, ProduttoriHardware.DescrizioneProduttore, ModelliHardware.DescrizioneModello"
        fsSQL = fsSQL & " from Hardware"
        fsSQL = fsSQL & " inner join TipiHardware"
        fsSQL = fsSQL & "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
        fsSQL = fsSQL & "    and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
        fsSQL = fsSQL & " inner join ProduttoriHardware"
        fsSQL = fsSQL & "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
        fsSQL = fsSQL & "    and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
        fsSQL = fsSQL & "    and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
        fsSQL = fsSQL & " inner join ModelliHardware"
        fsSQL = fsSQL & "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
        fsSQL = fsSQL & "    and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
        fsSQL = fsSQL & "    and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
        fsSQL = fsSQL & "    and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
        fsSQL = fsSQL & " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
        fsSQL = fsSQL & "   and Hardware.SIDHardware = @SIDHardware"

        foCommand = New SqlCommand(fsSQL, foConnection)
        foCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        foCommand.Parameters.AddWithValue("@SIDHardware", SIDHardware)
        Try
            foDataReader = foCommand.ExecuteReader()
        Catch eccezzione As Exception
            fbErrore = True
            ' On a failed query the exception message itself is returned as the description text.
            fsDescrizione = eccezzione.Message
        End Try

        If Not fbErrore Then
            With foDataReader
                ' The inner joins drop a hardware row whose type, maker or model has no match in
                ' the same organization. Such an item is then described only by its SID, as if it
                ' did not exist.
                If .HasRows Then
                    'Composizione della descrizione dell'oggetto.

                    'Lettura del nome dell'oggetto.
                    .Read()

                    viIndiceCampo = 0
                    ' Columns are read strictly by their position in the select list: 0 is
                    ' DescrizioneHardware, 1 NomeNetBIOS, 2 DescrizioneTipoHardware, 3
                    ' DescrizioneProduttore and 4 DescrizioneModello. Each variable gets the
                    ' column at its index, whatever the variable is called, so reordering the
                    ' select list reshuffles the description. GetString raises an exception on a
                    ' NULL column, and these reads are outside the Try block, so a NULL in any of
                    ' the five ends the function with an error.
                    fsTipoHardware = .GetString(viIndiceCampo).Trim

                    viIndiceCampo = viIndiceCampo + 1
                    fsNomeNetBIOS = .GetString(viIndiceCampo).Trim

                    viIndiceCampo = viIndiceCampo + 1
                    fsProduttore = .GetString(viIndiceCampo).Trim

                    viIndiceCampo = viIndiceCampo + 1
                    fsModello = .GetString(viIndiceCampo).Trim

                    viIndiceCampo = viIndiceCampo + 1
                    fsTipoHardwareSDK = .GetString(viIndiceCampo).Trim

                    'Composizione della descrizione dell'oggetto.
                    If fsTipoHardware.Trim <> "" Then
                        ' Quotes are added only around a non-empty description, so an empty one
                        ' never shows as "".
                        fsTipoHardware = """" & fsTipoHardware & """"
                    End If
                    ' The NetBIOS name goes in parentheses, after the quoted description when
                    ' there is one and alone otherwise.
                    If fsNomeNetBIOS.Trim <> "" Then
                        If fsTipoHardware.Trim <> "" Then
                            fsTipoHardware = fsTipoHardware & " (" & fsNomeNetBIOS & ")"
                        Else
                            fsTipoHardware = "(" & fsNomeNetBIOS & ")"
                        End If
                    End If

                    ' Example: type "Printer", maker "Maker", model "M200", hardware description
                    ' "Floor 2" and NetBIOS name "PRN01" give Printer Maker M200 "Floor 2"
                    ' (PRN01). With an empty hardware description the result is Printer Maker M200
                    ' (PRN01). Empty parts are not dropped, so their separating spaces remain.
                    fsDescrizione = fsProduttore & " " & fsModello & " " & fsTipoHardwareSDK & " " & fsTipoHardware
                Else
                    'Composizione della descrizione dell'oggetto con il suo meglio identificativo.
                    fsDescrizione = SIDHardware.ToString()
                End If
                .Close()
            End With
        End If

        foConnection.Close()

      Return fsDescrizione

   End Function

   ''' <summary>
   ''' Funzione che restituisce un'icona per un oggetto di business (visuale) relativo ad un oggetto hardware 
   ''' associato ad una organizzazione.
   ''' </summary>
   ''' <param name="SIDOrganizzazione">SID dell'organizzazione.</param>
   ''' <param name="SIDHardware">SID dell'oggetto hardware.</param>
   ''' <returns>Icona dell'oggetto di business.</returns>
   <SqlFunction(DataAccess:=DataAccessKind.Read)> _
   Public Shared Function FNHardwareObjectIcon( _
               ByVal SIDOrganizzazione As SqlGuid, _
               ByVal SIDHardware As SqlGuid) As SqlBinary

      'Oggetti per accedere al database.
      Dim foConnection As SqlConnection
      Dim foCommand As SqlCommand
      Dim foDataReader As SqlDataReader
      Dim fsSQL As String
      Dim fbErrore As Boolean

      ' Returned when the query fails. The default icon is used only when the query succeeds and
      ' finds no row.
      Dim fsBinary As SqlBinary = StringToBinary("0x")

      foCommand = Nothing
      foDataReader = Nothing
      fsSQL = ""
      fbErrore = False

      'Istanziazione ed apertura della connessione.
      foConnection = New SqlConnection("context connection=true")
      foConnection.Open()

      'Composizione delle stringa di interrogazione.
      fsSQL = "select TipiHardware.TipoIcona"
      fsSQL = fsSQL & " from Hardware"
      fsSQL = fsSQL & " inner join TipiHardware"
      fsSQL = fsSQL & "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
      fsSQL = fsSQL & "    and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
      fsSQL = fsSQL & " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
      fsSQL = fsSQL & "   and Hardware.SIDHardware = @SIDHardware"

      foCommand = New SqlCommand(fsSQL, foConnection)
      foCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
      foCommand.Parameters.AddWithValue("@SIDHardware", SIDHardware)
      Try
         foDataReader = foCommand.ExecuteReader()
      Catch eccezzione As Exception
         fbErrore = True
      End Try

      If Not fbErrore Then
         With foDataReader
            ' Because of the inner join, an item whose type is not found gets the default hardware
            ' icon, the same as a missing item.
            If .HasRows Then
               'Lettura dell'icona.
               .Read()
               fsBinary = .GetSqlBinary(0)
            Else
               'Restituzione dell'icona predefinita.
               fsBinary = StringToBinary(STRINGA_ICONA_OGGETTO_HARDWARE_PREDEFINITA)
            End If
            .Close()
         End With
      End If

      'Chiusura connessione
      foConnection.Close()

      Return fsBinary

   End Function

   ''' <summary>
   ''' Funzione che restituisce la descrizione per un oggetto di business (visuale) relativo al contatto per 
   ''' una chiamata.
   ''' </summary>
   ''' <param name="SIDOrganizzazione">SID dell'organizzazione.</param>
   ''' <param name="SIDTipoChiamata">SID del tipo di chiamata.</param>
   ''' <param name="AnnoRiferimento">Anno di riferimento della chiamata.</param>
   ''' <param name="NumeroChiamata">Numero progressivo della chiamata.</param>
   ''' <returns>Descrizione dell'oggetto di business.</returns>
   <SqlFunction(DataAccess:=DataAccessKind.Read)> _
   Public Shared Function FNTicketContactDescription( _
               ByVal SIDOrganizzazione As SqlGuid, _
               ByVal SIDTipoChiamata As System.Guid, _
               ByVal AnnoRiferimento As Short, _
               ByVal NumeroChiamata As Integer) As SqlString

      'Oggetti per accedere al database.
      Dim foConnection As SqlConnection
      Dim foCommand As SqlCommand
      Dim foDataReader As SqlDataReader
      Dim fsSQL As String
      Dim fbErrore As Boolean

      ' Returned as is when the ticket is missing, has no contact workstation, or the first query
      ' fails.
      Dim fsDescrizione As SqlString = ""

      Dim voSIDPostazione As System.Guid

      foCommand = Nothing
      foDataReader = Nothing
      fsSQL = ""
      fbErrore = False

      ' GUID_NULLO marks "no workstation found". It stays so when the ticket row is missing, and
      ' the second query is then skipped.
      voSIDPostazione = GUID_NULLO

      'Istanziazione ed apertura della connessione.
      foConnection = New SqlConnection("context connection=true")
      foConnection.Open()

      'Composizione delle stringa di interrogazione.
      fsSQL = "select SIDPostazioneContatto"
      fsSQL = fsSQL & " from StoricoChiamate"
      fsSQL = fsSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
      fsSQL = fsSQL & "   and SIDTipoChiamata = @SIDTipoChiamata"
      fsSQL = fsSQL & "   and AnnoRiferimento = @AnnoRiferimento"
      fsSQL = fsSQL & "   and NumeroChiamata = @NumeroChiamata"

      foCommand = New SqlCommand(fsSQL, foConnection)
      foCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
      foCommand.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
      foCommand.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
      foCommand.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
      Try
         foDataReader = foCommand.ExecuteReader()
      Catch eccezzione As Exception
         fbErrore = True
      End Try

      If Not fbErrore Then
         With foDataReader
            If .HasRows Then
               'Lettura della postazione.
               .Read()
               ' GetGuid raises an exception when SIDPostazioneContatto is NULL, and this read is
               ' outside the Try block.
               voSIDPostazione = .GetGuid(0)
            End If
            ' The context connection allows only one open data reader at a time, so this reader
            ' must be closed before the second ExecuteReader on the same connection.
            .Close()
         End With

         ' The second lookup runs only when the ticket row was found and gave a workstation SID
         ' other than GUID_NULLO. Otherwise the empty initial description is returned, with no
         ' fallback to an identifier.
         If voSIDPostazione <> GUID_NULLO Then
            fsSQL = "select DescrizionePostazione"
            fsSQL = fsSQL & " from Postazioni"
            fsSQL = fsSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            fsSQL = fsSQL & "   and SIDPostazione = @SIDPostazione"

            foCommand = New SqlCommand(fsSQL, foConnection)
            foCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            foCommand.Parameters.AddWithValue("@SIDPostazione", voSIDPostazione)
            Try
               foDataReader = foCommand.ExecuteReader()
            Catch eccezzione As Exception
               fbErrore = True
               ' On a failed query the exception message itself is returned as the description
               ' text.
               fsDescrizione = eccezzione.Message
            End Try

            If Not fbErrore Then
               With foDataReader
                  If .HasRows Then
                     'Lettura della descrizione della postazione.
                     .Read()
                     fsDescrizione = .GetString(0).Trim()
                  Else
                     'Composizione della descrizione dell'oggetto con il suo meglio identificativo.
                     fsDescrizione = voSIDPostazione.ToString()
                  End If
                  .Close()
               End With
            End If
         End If

      End If

      foConnection.Close()

      Return fsDescrizione

   End Function

   ''' <summary>
   ''' Funzione che restituisce l'utente di dominio per un oggetto di business (visuale) relativo al contatto per 
   ''' una chiamata.
   ''' </summary>
   ''' <param name="SIDOrganizzazione">SID dell'organizzazione.</param>
   ''' <param name="SIDTipoChiamata">SID del tipo di chiamata.</param>
   ''' <param name="AnnoRiferimento">Anno di riferimento della chiamata.</param>
   ''' <param name="NumeroChiamata">Numero progressivo della chiamata.</param>
   ''' <returns>Utente di dominio dell'oggetto di business.</returns>
   <SqlFunction(DataAccess:=DataAccessKind.Read)> _
   Public Shared Function FNTicketContactDomainUser( _
               ByVal SIDOrganizzazione As SqlGuid, _
               ByVal SIDTipoChiamata As System.Guid, _
               ByVal AnnoRiferimento As Short, _
               ByVal NumeroChiamata As Integer) As SqlBinary

      'Oggetti per accedere al database.
      Dim foConnection As SqlConnection
      Dim foCommand As SqlCommand
      Dim foDataReader As SqlDataReader
      Dim fsSQL As String
      Dim fbErrore As Boolean

      ' Returned unchanged when the ticket, its workstation or the associated domain user is not
      ' found, or when a query fails.
      Dim fbImmagine As SqlBinary = StringToBinary("0x")

      Dim voSIDPostazione As System.Guid

      foCommand = Nothing
      foDataReader = Nothing
      fsSQL = ""
      fbErrore = False

      voSIDPostazione = GUID_NULLO

      'Istanziazione ed apertura della connessione.
      foConnection = New SqlConnection("context connection=true")
      foConnection.Open()

      'Composizione delle stringa di interrogazione.
      fsSQL = "select SIDPostazioneContatto"
      fsSQL = fsSQL & " from StoricoChiamate"
      fsSQL = fsSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
      fsSQL = fsSQL & "   and SIDTipoChiamata = @SIDTipoChiamata"
      fsSQL = fsSQL & "   and AnnoRiferimento = @AnnoRiferimento"
      fsSQL = fsSQL & "   and NumeroChiamata = @NumeroChiamata"

      foCommand = New SqlCommand(fsSQL, foConnection)
      foCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
      foCommand.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
      foCommand.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
      foCommand.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
      Try
         foDataReader = foCommand.ExecuteReader()
      Catch eccezzione As Exception
         fbErrore = True
      End Try

      If Not fbErrore Then
         With foDataReader
            If .HasRows Then
               'Lettura della postazione.
               .Read()
               voSIDPostazione = .GetGuid(0)
            End If
            ' Closed before the second query, because the context connection accepts only one open
            ' reader.
            .Close()
         End With

         If voSIDPostazione <> GUID_NULLO Then
            fsSQL = "select SIDUtenteDominioAssociato"
            fsSQL = fsSQL & " from Postazioni"
            fsSQL = fsSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            fsSQL = fsSQL & "   and SIDPostazione = @SIDPostazione"

            foCommand = New SqlCommand(fsSQL, foConnection)
            foCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            foCommand.Parameters.AddWithValue("@SIDPostazione", voSIDPostazione)
            Try
               foDataReader = foCommand.ExecuteReader()
            Catch eccezzione As Exception
               fbErrore = True
            End Try

            If Not fbErrore Then
               With foDataReader
                  If .HasRows Then
                     'Lettura dell'utente di dominio associato alla postazione.
                     .Read()
                     ' There is no default here: a missing workstation returns the initial value.
                     ' A NULL SIDUtenteDominioAssociato comes back as SqlBinary.Null, since
                     ' GetSqlBinary does not raise on NULL.
                     fbImmagine = .GetSqlBinary(0)
                  End If
                  .Close()
               End With
            End If

         End If

      End If

      foConnection.Close()

      Return fbImmagine

   End Function

   ''' <summary>
   ''' Funzione che restituisce un'icona per un oggetto di business (visuale) relativo al contatto per 
   ''' una chiamata.
   ''' </summary>
   ''' <param name="SIDOrganizzazione">SID dell'organizzazione.</param>
   ''' <param name="SIDTipoChiamata">SID del tipo di chiamata.</param>
   ''' <param name="AnnoRiferimento">Anno di riferimento della chiamata.</param>
   ''' <param name="NumeroChiamata">Numero progressivo della chiamata.</param>
   ''' <returns>Icona dell'oggetto di business.</returns>
   <SqlFunction(DataAccess:=DataAccessKind.Read)> _
   Public Shared Function FNTicketContactIcon( _
               ByVal SIDOrganizzazione As SqlGuid, _
               ByVal SIDTipoChiamata As System.Guid, _
               ByVal AnnoRiferimento As Short, _
               ByVal NumeroChiamata As Integer) As SqlBinary

      'Oggetti per accedere al database.
      Dim foConnection As SqlConnection
      Dim foCommand As SqlCommand
      Dim foDataReader As SqlDataReader
      Dim fsSQL As String
      Dim fbErrore As Boolean

      Dim fbImmagine As SqlBinary = StringToBinary("0x")

      Dim voSIDPostazione As System.Guid

      foCommand = Nothing
      foDataReader = Nothing
      fsSQL = ""
      fbErrore = False

      voSIDPostazione = GUID_NULLO

      'Istanziazione ed apertura della connessione.
      foConnection = New SqlConnection("context connection=true")
      foConnection.Open()

      'Composizione delle stringa di interrogazione.
      fsSQL = "select SIDPostazioneContatto"
      fsSQL = fsSQL & " from StoricoChiamate"
      fsSQL = fsSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
      fsSQL = fsSQL & "   and SIDTipoChiamata = @SIDTipoChiamata"
      fsSQL = fsSQL & "   and AnnoRiferimento = @AnnoRiferimento"
      fsSQL = fsSQL & "   and NumeroChiamata = @NumeroChiamata"

      foCommand = New SqlCommand(fsSQL, foConnection)
      foCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
      foCommand.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
      foCommand.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
      foCommand.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
      Try
         foDataReader = foCommand.ExecuteReader()
      Catch eccezzione As Exception
         fbErrore = True
      End Try

      If Not fbErrore Then
         With foDataReader
            If .HasRows Then
               'Lettura della postazione.
               .Read()
               voSIDPostazione = .GetGuid(0)
            End If
            ' Closed before the second query, because the context connection accepts only one open
            ' reader.
            .Close()
         End With

         If voSIDPostazione <> GUID_NULLO Then
            fsSQL = "select TipiPostazione.TipoIcona"
            fsSQL = fsSQL & " from Postazioni"
            fsSQL = fsSQL & " inner join TipiPostazione"
            fsSQL = fsSQL & "   on Postazioni.SIDOrganizzazione = TipiPostazione.SIDOrganizzazione"
            fsSQL = fsSQL & "    and Postazioni.SIDTipoPostazione = TipiPostazione.SIDTipoPostazione"
            fsSQL = fsSQL & " where Postazioni.SIDOrganizzazione = @SIDOrganizzazione"
            fsSQL = fsSQL & "   and Postazioni.SIDPostazione = @SIDPostazione"

            foCommand = New SqlCommand(fsSQL, foConnection)
            foCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            foCommand.Parameters.AddWithValue("@SIDPostazione", voSIDPostazione)
            Try
               foDataReader = foCommand.ExecuteReader()
            Catch eccezzione As Exception
               fbErrore = True
            End Try

            If Not fbErrore Then
               With foDataReader
                  ' The default user image is used only when the workstation exists but the join
                  ' to TipiPostazione gives no row. A ticket without a contact workstation returns
                  ' the initial image instead.
                  If .HasRows Then
                     'Lettura dell'icona della postazione.
                     .Read()
                     fbImmagine = .GetSqlBinary(0)
                  Else
                     'Restituzione dell'icona predefinita.
                     fbImmagine = StringToBinary(STRINGA_IMMAGINE_UTENTE_PREDEFINITO)
                  End If
                  .Close()
               End With
            End If

         End If

      End If

      foConnection.Close()

      Return fbImmagine

   End Function

   ''' <summary>
   ''' Funzione che restituisce la descrizione per un oggetto di business (visuale) relativo ad un oggetto
   ''' coinvolto in una chiamata.
   ''' </summary>
   ''' <param name="SIDOrganizzazione">SID dell'organizzazione.</param>
   ''' <param name="SIDTipoChiamata">SID del tipo di chiamata.</param>
   ''' <param name="AnnoRiferimento">Anno di riferimento della chiamata.</param>
   ''' <param name="NumeroChiamata">Numero progressivo della chiamata.</param>
   ''' <returns>Descrizione dell'oggetto di business.</returns>
   <SqlFunction(DataAccess:=DataAccessKind.Read)> _
   Public Shared Function FNTicketObjectDescription( _
               ByVal SIDOrganizzazione As SqlGuid, _
               ByVal SIDTipoChiamata As SqlGuid, _
               ByVal AnnoRiferimento As SqlInt16, _
               ByVal NumeroChiamata As SqlInt32) As SqlString

      'Oggetti per accedere al database.
      Dim foConnection As SqlConnection
      Dim foCommand As SqlCommand
      Dim foDataReader As SqlDataReader
      Dim fsSQL As String
      Dim fbErrore As Boolean

      Dim fsDescrizione As SqlString = ""

      Dim vbTipoOggetto As TipoOggettoChiamata
      Dim vsDescrizioneOggetto As String

      Dim SIDOggettoChiamata As SqlGuid

      foCommand = Nothing
      foDataReader = Nothing
      fsSQL = ""
      fbErrore = False

      vsDescrizioneOggetto = ""
      vbTipoOggetto = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO

      'Istanziazione ed apertura della connessione.
      foConnection = New SqlConnection("context connection=true")
      foConnection.Open()

      'Composizione delle stringa di interrogazione.
      fsSQL = "select TipoOggetto, SIDOggetto"
      fsSQL = fsSQL & " from StoricoChiamate"
      fsSQL = fsSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
      fsSQL = fsSQL & "   and SIDTipoChiamata = @SIDTipoChiamata"
      fsSQL = fsSQL & "   and AnnoRiferimento = @AnnoRiferimento"
      fsSQL = fsSQL & "   and NumeroChiamata = @NumeroChiamata"

      foCommand = New SqlCommand(fsSQL, foConnection)
      foCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
      foCommand.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
      foCommand.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
      foCommand.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
      Try
         foDataReader = foCommand.ExecuteReader()
      Catch eccezzione As Exception
         fbErrore = True
         vsDescrizioneOggetto = eccezzione.Message
      End Try

      If Not fbErrore Then
         With foDataReader
            If .HasRows Then
               'Lettura del tipo di oggetto.
               .Read()
               ' GetByte requires TipoOggetto to be a tinyint column. The byte is converted to
               ' TipoOggettoChiamata, so the enum values must match the stored codes. When no
               ' ticket row is found the type keeps OGGETTO_PREDEFINITO_O_NESSUNO and the Select
               ' below skips the second query.
               vbTipoOggetto = .GetByte(0)
               SIDOggettoChiamata = .GetGuid(1)
            End If
            ' Closed before the inner function call, because the context connection accepts only
            ' one open reader.
            .Close()
         End With

         'Composizione della descrizione dell'oggetto.
         Select Case vbTipoOggetto
            Case TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
               ' Jumps straight to closing the connection. The description stays empty rather than
               ' falling back to the object SID.
               GoTo fine

            Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
               ' The object is described by calling the other functions through T-SQL. They must
               ' be registered in the dbo schema under these exact names, taking organization and
               ' object SID in this order.
               fsSQL = "select dbo.FNEnterpriseServiceDescription(@SIDOrganizzazione, @SIDOggetto)"

            Case TipoOggettoChiamata.POSTAZIONE
               fsSQL = "select dbo.FNWorkstationDescription(@SIDOrganizzazione, @SIDOggetto)"

            Case TipoOggettoChiamata.OGGETTO_HARDWARE
               fsSQL = "select dbo.FNHardwareObjectDescription(@SIDOrganizzazione, @SIDOggetto)"
         End Select
         ' The object SID read from the ticket row is passed as @SIDOggetto to whichever function
         ' the Select chose.
         foCommand = New SqlCommand(fsSQL, foConnection)
         foCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
         foCommand.Parameters.AddWithValue("@SIDOggetto", SIDOggettoChiamata)
         Try
            foDataReader = foCommand.ExecuteReader()
         Catch eccezzione As Exception
            fbErrore = True
            vsDescrizioneOggetto = eccezzione.Message
         End Try

         If Not fbErrore Then
            With foDataReader
               If .HasRows Then
                  'Lettura della descrizione del tipo di oggetto.
                  .Read()
                  ' GetSqlString returns SqlString.Null instead of raising, so a NULL from the
                  ' inner function is passed through as NULL.
                  fsDescrizione = .GetSqlString(0)
               Else
                  'Composizione della descrizione dell'oggetto con il suo meglio identificativo.
                  fsDescrizione = SIDOggettoChiamata.ToString()
               End If
               .Close()
            End With
         End If

      End If

fine:
      foConnection.Close()

      Return fsDescrizione

   End Function

   ''' <summary>
   ''' Funzione che restituisce un'icona per un oggetto di business (visuale) relativo ad un oggetto 
   ''' coinvolto in una chiamata.
   ''' </summary>
   ''' <param name="SIDOrganizzazione">SID dell'organizzazione.</param>
   ''' <param name="SIDTipoChiamata">SID del tipo di chiamata.</param>
   ''' <param name="AnnoRiferimento">Anno di riferimento della chiamata.</param>
   ''' <param name="NumeroChiamata">Numero progressivo della chiamata.</param>
   ''' <returns>Icona dell'oggetto di business.</returns>
   <SqlFunction(DataAccess:=DataAccessKind.Read)> _
   Public Shared Function FNTicketObjectIcon( _
               ByVal SIDOrganizzazione As SqlGuid, _
               ByVal SIDTipoChiamata As SqlGuid, _
               ByVal AnnoRiferimento As SqlInt16, _
               ByVal NumeroChiamata As SqlInt32) As SqlBinary

      'Oggetti per accedere al database.
      Dim foConnection As SqlConnection
      Dim foCommand As SqlCommand
      Dim foDataReader As SqlDataReader
      Dim fsSQL As String
      Dim fbErrore As Boolean

      ' Returned when there is no ticket row, no object, or a failed query. A found object with no
      ' icon row gets its type's default instead.
      Dim fbImmagine As SqlBinary = StringToBinary("0x")

      Dim vbTipoOggetto As TipoOggettoChiamata
      Dim vsIconaPredefinita As String
      Dim vsMessaggioErrore As String

      Dim SIDOggettoChiamata As SqlGuid

      foCommand = Nothing
      foDataReader = Nothing
      fsSQL = ""
      fbErrore = False

      vsMessaggioErrore = ""
      vbTipoOggetto = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO

      'Istanziazione ed apertura della connessione.
      foConnection = New SqlConnection("context connection=true")
      foConnection.Open()

      'Composizione delle stringa di interrogazione.
      fsSQL = "select TipoOggetto, SIDOggetto"
      fsSQL = fsSQL & " from StoricoChiamate"
      fsSQL = fsSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
      fsSQL = fsSQL & "   and SIDTipoChiamata = @SIDTipoChiamata"
      fsSQL = fsSQL & "   and AnnoRiferimento = @AnnoRiferimento"
      fsSQL = fsSQL & "   and NumeroChiamata = @NumeroChiamata"

      foCommand = New SqlCommand(fsSQL, foConnection)
      foCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
      foCommand.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
      foCommand.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
      foCommand.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
      Try
         foDataReader = foCommand.ExecuteReader()
      Catch eccezzione As Exception
         fbErrore = True
         vsMessaggioErrore = eccezzione.Message
      End Try

      If Not fbErrore Then
         With foDataReader
            If .HasRows Then
               'Lettura del tipo di oggetto.
               .Read()
               vbTipoOggetto = .GetByte(0)
               SIDOggettoChiamata = .GetGuid(1)
            End If
            ' Closed before the inner function call, because the context connection accepts only
            ' one open reader.
            .Close()
         End With

         'Composizione dell'icona dell'oggetto.
         Select Case vbTipoOggetto
            Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
               fsSQL = "select dbo.FNEnterpriseServiceIcon(@SIDOrganizzazione, @SIDOggetto)"
               ' Each object type carries its own default icon, used below only when the inner
               ' function returns no row.
               vsIconaPredefinita = STRINGA_ICONA_SERVIZIO_ENTERPRISE_PREDEFINITA

            Case TipoOggettoChiamata.POSTAZIONE
               fsSQL = "select dbo.FNWorkstationIcon(@SIDOrganizzazione, @SIDOggetto)"
               vsIconaPredefinita = STRINGA_ICONA_POSTAZIONE_PREDEFINITA

            Case TipoOggettoChiamata.OGGETTO_HARDWARE
               fsSQL = "select dbo.FNHardwareObjectIcon(@SIDOrganizzazione, @SIDOggetto)"
               vsIconaPredefinita = STRINGA_ICONA_OGGETTO_HARDWARE_PREDEFINITA

            Case TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
               ' Without an object the second query is skipped, and the initial image set at the
               ' start is returned.
               GoTo fine

         End Select

            foCommand = New SqlCommand(fsSQL, foConnection)
            foCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            foCommand.Parameters.AddWithValue("@SIDOggetto", SIDOggettoChiamata)
            Try
               foDataReader = foCommand.ExecuteReader()
            Catch eccezzione As Exception
               fbErrore = True
               vsMessaggioErrore = eccezzione.Message
            End Try

            If Not fbErrore Then
               With foDataReader
                  If .HasRows Then
                     'Lettura dell'icona del tipo di oggetto.
                     .Read()
                     fbImmagine = .GetSqlBinary(0)
                  Else
                     'Restituzione dell'icona predefinita.
                     fbImmagine = StringToBinary(vsIconaPredefinita)
                  End If
                  .Close()
               End With
            End If

         End If

fine:
      foConnection.Close()

      Return fbImmagine

   End Function

   ''' <summary>
   ''' Funzione che restituisce la descrizione per un oggetto di business (visuale) relativo ad una postazione associata ad una organizzazione.
   ''' </summary>
   ''' <param name="SIDOrganizzazione">SID dell'organizzazione.</param>
   ''' <param name="SIDPostazione">SID della postazione.</param>
   ''' <returns>Descrizione dell'oggetto di business.</returns>
   <SqlFunction(DataAccess:=DataAccessKind.Read)> _
   Public Shared Function FNWorkstationDescription( _
               ByVal SIDOrganizzazione As SqlGuid, _
               ByVal SIDPostazione As SqlGuid) As SqlString

      'Oggetti per accedere al database.
      Dim foConnection As SqlConnection
      Dim foCommand As SqlCommand
      Dim foDataReader As SqlDataReader
      Dim fsSQL As String
      Dim fbErrore As Boolean

      Dim fsDescrizione As SqlString = ""

      foCommand = Nothing
      foDataReader = Nothing
      fsSQL = ""
      fbErrore = False

      'Istanziazione ed apertura della connessione.
      foConnection = New SqlConnection("context connection=true")
      foConnection.Open()

      'Composizione delle stringa di interrogazione.
      fsSQL = "select DescrizionePostazione"
      fsSQL = fsSQL & " from Postazioni"
      fsSQL = fsSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
      fsSQL = fsSQL & "   and SIDPostazione = @SIDPostazione"

      foCommand = New SqlCommand(fsSQL, foConnection)
      foCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
      foCommand.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
      Try
         foDataReader = foCommand.ExecuteReader()
      Catch eccezzione As Exception
         fbErrore = True
         ' On a failed query the exception message itself is returned as the description text.
         fsDescrizione = eccezzione.Message
      End Try

      If Not fbErrore Then
         With foDataReader
            If .HasRows Then
               'Lettura della descrizione della postazione.
               .Read()
               ' GetString raises an exception if DescrizionePostazione is NULL, and this read is
               ' outside the Try block.
               fsDescrizione = .GetString(0).Trim()
            Else
               'Composizione della descrizione dell'oggetto con il suo meglio identificativo.
               fsDescrizione = SIDPostazione.ToString()
            End If
            .Close()
         End With
      End If

      foConnection.Close()

      Return fsDescrizione

   End Function

   ''' <summary>
   ''' Funzione che restituisce un'icona per un oggetto di business (visuale) relativo ad una postazione associata ad una organizzazione.
   ''' </summary>
   ''' <param name="SIDOrganizzazione">SID dell'organizzazione.</param>
   ''' <param name="SIDPostazione">SID della postazione.</param>
   ''' <returns>Icona dell'oggetto di business.</returns>
   <SqlFunction(DataAccess:=DataAccessKind.Read)> _
   Public Shared Function FNWorkstationIcon( _
               ByVal SIDOrganizzazione As SqlGuid, _
               ByVal SIDPostazione As SqlGuid) As SqlBinary

      'Oggetti per accedere al database.
      Dim foConnection As SqlConnection
      Dim foCommand As SqlCommand
      Dim foDataReader As SqlDataReader
      Dim fsSQL As String
      Dim fbErrore As Boolean

      Dim fbImmagine As SqlBinary = StringToBinary("0x")

      foCommand = Nothing
      foDataReader = Nothing
      fsSQL = ""
      fbErrore = False

      'Istanziazione ed apertura della connessione.
      foConnection = New SqlConnection("context connection=true")
      foConnection.Open()

      'Composizione delle stringa di interrogazione.
      fsSQL = "select TipiPostazione.TipoIcona"
      fsSQL = fsSQL & " from Postazioni"
      fsSQL = fsSQL & " inner join TipiPostazione"
      fsSQL = fsSQL & "   on Postazioni.SIDOrganizzazione = TipiPostazione.SIDOrganizzazione"
      fsSQL = fsSQL & "    and Postazioni.SIDTipoPostazione = TipiPostazione.SIDTipoPostazione"
      fsSQL = fsSQL & " where Postazioni.SIDOrganizzazione = @SIDOrganizzazione"
      fsSQL = fsSQL & "   and Postazioni.SIDPostazione = @SIDPostazione"

      foCommand = New SqlCommand(fsSQL, foConnection)
      foCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
      foCommand.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
      Try
         foDataReader = foCommand.ExecuteReader()
      Catch eccezzione As Exception
         fbErrore = True
      End Try

      If Not fbErrore Then
         With foDataReader
            ' No row, whether from a missing workstation or an unmatched type, gives the default
            ' workstation icon.
            If .HasRows Then
               'Lettura dell'icona della postazione.
               .Read()
               fbImmagine = .GetSqlBinary(0)
            Else
               'Restituzione dell'icona predefinita.
               fbImmagine = StringToBinary(STRINGA_ICONA_POSTAZIONE_PREDEFINITA)
            End If
            .Close()
         End With
      End If

      foConnection.Close()

      Return fbImmagine

   End Function

   ''' <summary>
   ''' Funzione che restituisce il dominio di un utente.
   ''' </summary>
   ''' <param name="UserName">Nome dell'utente.</param>
   ''' <returns>Dominio dell'utente.</returns>
   <SqlFunction(DataAccess:=DataAccessKind.Read)> _
   Public Shared Function FNUserDomain(ByVal UserName As String) As SqlString

      ' EstraiDominioDaUtente does the extraction. This function only exposes it to T-SQL as a
      ' SqlString and reads no data.
      Dim fsDominio As SqlString = EstraiDominioDaUtente(UserName)

      Return fsDominio

   End Function

#End Region

End Class
