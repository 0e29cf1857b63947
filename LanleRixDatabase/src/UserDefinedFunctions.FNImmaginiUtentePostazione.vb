' SQL Server CLR scalar functions that look up workstation (Postazioni) data for a caller inside
' the database, through the caller's own context connection. Each function runs one or two select
' statements filtered by SIDOrganizzazione, reads only the first row returned, and then closes the
' reader and the connection. The image functions start from a fixed fallback byte array and
' replace it only when a value is actually read. Errors from ExecuteReader and from reading a
' column are caught, so callers get the fallback, an empty string, GUID_NULLO or False instead of
' an error. The functions use the class helpers StringToBinary and BinaryToSQLString and the
' GUID_NULLO sentinel.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server

Partial Public Class UserDefinedFunctions


''' <summary>
''' DataAccessKind.Read is required because the function queries tables through the context
''' connection; without it SQL Server rejects the data access at run time.
''' </summary>
<SqlFunction(DataAccess:=DataAccessKind.Read)> _
Public Shared Function FNTicketContactImage(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                    ByVal SIDTipoChiamata As SqlTypes.SqlGuid, _
                    ByVal AnnoRiferimento As SqlTypes.SqlInt16, _
                    ByVal NumeroChiamata As SqlTypes.SqlInt32) As <SqlFacet(MaxSize:=-1)> SqlTypes.SqlBinary

    ' Fallback image returned when the call cannot be resolved, the workstation has no image, or
    ' any read fails; it is replaced only by a successful GetValue further down.
    Dim defaultImage As Byte() = StringToBinary("0x89504E470D0A1A0A0000000D4948445200000040000000400806000000AA6971DE0000000467414D410000B18F0BFC6105000000097048597300000EC300000EC301C76FA864000003DB49444154785EED9ACB2B7E411CC65F442E1BB141B1B161833F01B993CBC242FC032C4444243B0B94B2B471A75C220B292959D8100B166E25FF82728B989FF17BDE3A7366F09E99EFBC16E77CEADB2C9E99EF3CF3A4CE31E70D319F130480D1B7040160F42D4100187D4B100046DF120480312A5C5F5FB3FEFE7E565454C442A19050858585ACAFAF8F5D5E5E627674884A005B5B5B2C3939593AF477959898C8363636B0DA2ED603C8C9C9511E3292CACACA42177B580BE0E6E64679289DBAB8B840577AAC04F0D3E1EBEBEBD9F6F6367B7878C06CC61E1F1FD9CECE0E6B6A6A52AEE1652B042B01A80E505C5C0CF577CACACA943D6C40DE353B3B5B323E3535053572A6A7A7A53E99999950E9200D6073735332AD73F830F3F3F352BFD5D555A834900690949424982D292981A24F6565A5D0333E3E1E0A0D6401F01718A7515E54B8FB9E9F9F433187CC257F8B739A6C6C6C84624E7373B3D0BBBBBB1B8A3964011414140826F9638D8ABDBD3DA1777E7E3E1473C802701AE4F5F4F404C59CB7B737A93F15D602A0C656FF20008CC6B80DBEBCBC4031E7FDFD5DEA4F0559A7BCBC3CC1E0EEEE2E1473F6F7F785DEB9B9B950CC210BA0ABAB4B30C91F5D54B4B6B60ABD3B3A3AA0984316C0D9D99960921715EEBEC7C7C750CCA173F9495C5C9C60B4BABA1A8A3EFCDF67674F5E9490765B5A5A92CC2E2C2C40F5CEDADA9AD46F7676162A0DB4717E92919121995E5E5E861A39EBEBEB529FB4B434A8749007F0FAFA2A19E75557578719BFD3D0D0A0EC41F97619863C00CEE9E9A9F200BC5A5A5ABE1E6B1F1F1F98FD9F838303D6D6D6A65CC3EBE8E8083369B11200E7E4E44479109DB275788EB500C2A80EE4A5F85BA04DAC05303838A83C904EF5F4F4A02B3DE401F0DB1AD521288AF205280C69004343434AE3E1AAA9A9F9BAED55DDF1F32BB5999919565B5BAB5C1BAEDEDE5EACA0812C80AAAA2AA5615E3A2F2F8B8B8B2C363656D9AFB4B414B3CC2109A0A2A242697474741433F499989850F6F6F2A1E5278C03705F8686EBFEFE1E33CCE19FCE547B74767662863E4601A89EF529292950E9494D4D95F63B3C3C84AA8751006E33BC6C43BDA7F66AF705082FCA3FFBEF787E7E96F66D6F6F87EA1DED00DC26C6C7C7A1D867727252DA5F17AD95C3C3C3C2E631313150A247424282E0616060008A37B402706ECC8B7FC58D362B2B2B920F1D3CAFBABBBB23D99802B70FFECB14AF78763F3636266CEAE5A2831AF74F6A464646A0448EE700F845A773D3B9B93928D1875FB539BD94979743891CCF01B8EFFCAEAEAEA0449FDBDB5BC14B7A7A3A94C8F11C8073435E7F8DA99F20008CBE250800A36F0902C0E85B820030FA9620008CBEC5E70130F60FB3B622D4C2E2FB550000000049454E44AE426082")

    Dim objCmd As System.Data.SqlClient.SqlCommand = Nothing
    Dim objReader As System.Data.SqlClient.SqlDataReader = Nothing
    Dim sSQL As String = ""
    ' Set by either Catch block; once True, every later step is skipped and the fallback image is
    ' returned.
    Dim booErrore As Boolean = False
    ' Stays GUID_NULLO when the call row is missing, and that value is what prevents the second
    ' query from running.
    Dim SIDPostazioneContatto As Guid = GUID_NULLO

    ' The context connection reuses the calling session and its transaction, so the rows read are
    ' the ones visible to the caller.
    Dim objConnection As New Data.SqlClient.SqlConnection("context connection=true")
    objConnection.Open()


    ' Step one resolves the call, identified by organization, call type, reference year and call
    ' number, to the workstation stored as its contact.
    sSQL = "select SIDPostazioneContatto"
    sSQL = sSQL & " from StoricoChiamate"
    sSQL = sSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
    sSQL = sSQL & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
    sSQL = sSQL & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
    sSQL = sSQL & "   and NumeroChiamata = " & NumeroChiamata.ToString
    objCmd = New System.Data.SqlClient.SqlCommand(sSQL, objConnection)

    ' An invalid command or query failure is absorbed here; objReader then stays Nothing, which is
    ' why it is used only when booErrore is False.
    Try
      objReader = objCmd.ExecuteReader
    Catch objException As Exception
      booErrore = True
    End Try
    If booErrore = False Then
      With objReader
        ' Only the first matching row is read; if several calls share the key, the others are
        ' ignored.
        If .HasRows = True Then
          .Read()
          SIDPostazioneContatto = .GetGuid(0)
        End If
        .Close()
        objReader = Nothing
      End With

      'Eseguo la lettura dell'immagine
      If SIDPostazioneContatto <> GUID_NULLO Then
        ' Step two reads the image of the contact workstation, again restricted to the same
        ' organization.
        sSQL = "select ImmagineUtente"
        sSQL = sSQL & " from Postazioni"
        sSQL = sSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        sSQL = sSQL & "   and SIDPostazione = '" & SIDPostazioneContatto.ToString & "'"
        objCmd = New System.Data.SqlClient.SqlCommand(sSQL, objConnection)

        Try
          objReader = objCmd.ExecuteReader
        Catch objException As Exception
          booErrore = True
        End Try
        If booErrore = False Then
          With objReader
            If .HasRows = True Then
              .Read()
              ' GetValue returns DBNull for a null ImmagineUtente, and assigning that to Byte()
              ' throws; the empty Catch keeps the fallback image in that case.
              Try
              defaultImage = .GetValue(0)
              Catch exErrore As Exception
              End Try
            End If
            .Close()
            objReader = Nothing
          End With
        End If
      End If
    End If

    ' Closing is needed before returning because the reader and connection belong to the calling
    ' session's context connection.
    objConnection.Close()
    Return defaultImage

  End Function

''' <summary>
''' Returns the trimmed DescrizionePostazione of the workstation linked to the Windows account of
''' the given login, or an empty string when the login is blank, unknown or unreadable.
''' </summary>
<SqlFunction(DataAccess:=DataAccessKind.Read)> _
  Public Shared Function FNUserDescriptionFromLogin(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal LoginUtente As SqlTypes.SqlString) As SqlTypes.SqlString
    'Questa funzione restituisce la descrizione dell'utente sulla base della relativa login
    Dim risultato As String = ""
    Dim objCmd As System.Data.SqlClient.SqlCommand = Nothing
    Dim objReader As System.Data.SqlClient.SqlDataReader = Nothing
    Dim sSQL As String = ""
    Dim booErrore As Boolean = False

    ' A blank or whitespace-only login returns "" without opening a connection.
    If LoginUtente.ToString.Trim <> "" Then

      'Arrivato fin qui posso eseguire il comando SQL
      'Apro la connessione con il database
      Dim objConnection As New Data.SqlClient.SqlConnection("context connection=true")
      objConnection.Open()

      sSQL = "select DescrizionePostazione"
      sSQL = sSQL & " from Postazioni"
      sSQL = sSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
      ' suser_sid converts the login name into its binary security identifier on the server, so
      ' the match is against SIDUtenteDominioAssociato rather than a stored login name.
      sSQL = sSQL & "   and SIDUtenteDominioAssociato = suser_sid(@LoginUtente)"
      objCmd = New System.Data.SqlClient.SqlCommand(sSQL, objConnection)
      objCmd.Parameters.AddWithValue("@LoginUtente", LoginUtente.ToString.Trim.ToUpper)

      Try
        objReader = objCmd.ExecuteReader
      Catch objException As Exception
        booErrore = True
      End Try
      If booErrore = False Then
        With objReader
          If .HasRows = True Then
            .Read()
            Try
              ' A null description makes GetString throw; the Catch leaves risultato as "".
              risultato = .GetString(0).Trim
            Catch exErrore As Exception
            End Try
          End If
          .Close()
          objReader = Nothing
        End With
      End If

      objConnection.Close()

    End If

    ' The String result converts implicitly to SqlString; an empty string comes back as '' and not
    ' as NULL.
    Return risultato

  End Function

''' <summary>
''' Returns the image of the workstation bound to a binary Windows SID, or the fallback image when
''' the SID is NULL, no row matches, or the value cannot be read.
''' </summary>
<SqlFunction(DataAccess:=DataAccessKind.Read)> _
  Public Shared Function FNUserImage(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDUtente As SqlTypes.SqlBinary) As <SqlFacet(MaxSize:=- _
          1)> SqlTypes.SqlBinary

    ' Same fallback bytes as the other image functions; they are built again on each call.
    Dim defaultImage As Byte() = StringToBinary("0x89504E470D0A1A0A0000000D4948445200000040000000400806000000AA6971DE0000000467414D410000B18F0BFC6105000000097048597300000EC300000EC301C76FA864000003DB49444154785EED9ACB2B7E411CC65F442E1BB141B1B161833F01B993CBC242FC032C4444243B0B94B2B471A75C220B292959D8100B166E25FF82728B989FF17BDE3A7366F09E99EFBC16E77CEADB2C9E99EF3CF3A4CE31E70D319F130480D1B7040160F42D4100187D4B100046DF120480312A5C5F5FB3FEFE7E565454C442A19050858585ACAFAF8F5D5E5E627674884A005B5B5B2C3939593AF477959898C8363636B0DA2ED603C8C9C9511E3292CACACA42177B580BE0E6E64679289DBAB8B840577AAC04F0D3E1EBEBEBD9F6F6367B7878C06CC61E1F1FD9CECE0E6B6A6A52AEE1652B042B01A80E505C5C0CF577CACACA943D6C40DE353B3B5B323E3535053572A6A7A7A53E99999950E9200D6073735332AD73F830F3F3F352BFD5D555A834900690949424982D292981A24F6565A5D0333E3E1E0A0D6401F01718A7515E54B8FB9E9F9F433187CC257F8B739A6C6C6C84624E7373B3D0BBBBBB1B8A3964011414140826F9638D8ABDBD3DA1777E7E3E1473C802701AE4F5F4F404C59CB7B737A93F15D602A0C656FF20008CC6B80DBEBCBC4031E7FDFD5DEA4F0559A7BCBC3CC1E0EEEE2E1473F6F7F785DEB9B9B950CC210BA0ABAB4B30C91F5D54B4B6B60ABD3B3A3AA0984316C0D9D99960921715EEBEC7C7C750CCA173F9495C5C9C60B4BABA1A8A3EFCDF67674F5E9490765B5A5A92CC2E2C2C40F5CEDADA9AD46F7676162A0DB4717E92919121995E5E5E861A39EBEBEB529FB4B434A8749007F0FAFA2A19E75557578719BFD3D0D0A0EC41F97619863C00CEE9E9A9F200BC5A5A5ABE1E6B1F1F1F98FD9F838303D6D6D6A65CC3EBE8E8083369B11200E7E4E44479109DB275788EB500C2A80EE4A5F85BA04DAC05303838A83C904EF5F4F4A02B3DE401F0DB1AD521288AF205280C69004343434AE3E1AAA9A9F9BAED55DDF1F32BB5999919565B5BAB5C1BAEDEDE5EACA0812C80AAAA2AA5615E3A2F2F8B8B8B2C363656D9AFB4B414B3CC2109A0A2A242697474741433F499989850F6F6F2A1E5278C03705F8686EBFEFE1E33CCE19FCE547B74767662863E4601A89EF529292950E9494D4D95F63B3C3C84AA8751006E33BC6C43BDA7F66AF705082FCA3FFBEF787E7E96F66D6F6F87EA1DED00DC26C6C7C7A1D867727252DA5F17AD95C3C3C3C2E631313150A247424282E0616060008A37B402706ECC8B7FC58D362B2B2B920F1D3CAFBABBBB23D99802B70FFECB14AF78763F3636266CEAE5A2831AF74F6A464646A0448EE700F845A773D3B9B93928D1875FB539BD94979743891CCF01B8EFFCAEAEAEA0449FDBDB5BC14B7A7A3A94C8F11C8073435E7F8DA99F20008CBE250800A36F0902C0E85B820030FA9620008CBEC5E70130F60FB3B622D4C2E2FB550000000049454E44AE426082")

    Dim objCmd As System.Data.SqlClient.SqlCommand = Nothing
    Dim objReader As System.Data.SqlClient.SqlDataReader = Nothing
    Dim sSQL As String = ""
    Dim booErrore As Boolean = False

    ' A NULL SID skips the connection entirely and returns the fallback.
    If SIDUtente.IsNull = False Then

      'Apro la connessione con il database
      Dim objConnection As New Data.SqlClient.SqlConnection("context connection=true")
      objConnection.Open()


      'Eseguo la lettura dell'immagine
      sSQL = "select ImmagineUtente"
      sSQL = sSQL & " from Postazioni"
      sSQL = sSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
      ' The SID is put into the SQL text through BinaryToSQLString instead of a parameter, so the
      ' comparison depends on the literal that helper produces.
      sSQL = sSQL & "   and SIDUtenteDominioAssociato = " & BinaryToSQLString(SIDUtente)
      objCmd = New System.Data.SqlClient.SqlCommand(sSQL, objConnection)

      Try
        objReader = objCmd.ExecuteReader
      Catch objException As Exception
        booErrore = True
      End Try
      If booErrore = False Then
        With objReader
          If .HasRows = True Then
            .Read()
            ' A null ImmagineUtente throws on assignment to Byte() and is swallowed, keeping the
            ' fallback.
            Try
              defaultImage = .GetValue(0)
            Catch exErrore As Exception
            End Try
          End If
          .Close()
          objReader = Nothing
        End With
      End If

      objConnection.Close()
    End If

    Return defaultImage

  End Function

''' <summary>
''' Combines the two previous lookups: it resolves the login to a SID with suser_sid and returns
''' that workstation's image, or the fallback.
''' </summary>
<SqlFunction(DataAccess:=DataAccessKind.Read)> _
  Public Shared Function FNUserImageFromLogin(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal LoginUtente As SqlTypes.SqlString) As <SqlFacet(MaxSize:=- _
          1)> SqlTypes.SqlBinary

    Dim defaultImage As Byte() = StringToBinary("0x89504E470D0A1A0A0000000D4948445200000040000000400806000000AA6971DE0000000467414D410000B18F0BFC6105000000097048597300000EC300000EC301C76FA864000003DB49444154785EED9ACB2B7E411CC65F442E1BB141B1B161833F01B993CBC242FC032C4444243B0B94B2B471A75C220B292959D8100B166E25FF82728B989FF17BDE3A7366F09E99EFBC16E77CEADB2C9E99EF3CF3A4CE31E70D319F130480D1B7040160F42D4100187D4B100046DF120480312A5C5F5FB3FEFE7E565454C442A19050858585ACAFAF8F5D5E5E627674884A005B5B5B2C3939593AF477959898C8363636B0DA2ED603C8C9C9511E3292CACACA42177B580BE0E6E64679289DBAB8B840577AAC04F0D3E1EBEBEBD9F6F6367B7878C06CC61E1F1FD9CECE0E6B6A6A52AEE1652B042B01A80E505C5C0CF577CACACA943D6C40DE353B3B5B323E3535053572A6A7A7A53E99999950E9200D6073735332AD73F830F3F3F352BFD5D555A834900690949424982D292981A24F6565A5D0333E3E1E0A0D6401F01718A7515E54B8FB9E9F9F433187CC257F8B739A6C6C6C84624E7373B3D0BBBBBB1B8A3964011414140826F9638D8ABDBD3DA1777E7E3E1473C802701AE4F5F4F404C59CB7B737A93F15D602A0C656FF20008CC6B80DBEBCBC4031E7FDFD5DEA4F0559A7BCBC3CC1E0EEEE2E1473F6F7F785DEB9B9B950CC210BA0ABAB4B30C91F5D54B4B6B60ABD3B3A3AA0984316C0D9D99960921715EEBEC7C7C750CCA173F9495C5C9C60B4BABA1A8A3EFCDF67674F5E9490765B5A5A92CC2E2C2C40F5CEDADA9AD46F7676162A0DB4717E92919121995E5E5E861A39EBEBEB529FB4B434A8749007F0FAFA2A19E75557578719BFD3D0D0A0EC41F97619863C00CEE9E9A9F200BC5A5A5ABE1E6B1F1F1F98FD9F838303D6D6D6A65CC3EBE8E8083369B11200E7E4E44479109DB275788EB500C2A80EE4A5F85BA04DAC05303838A83C904EF5F4F4A02B3DE401F0DB1AD521288AF205280C69004343434AE3E1AAA9A9F9BAED55DDF1F32BB5999919565B5BAB5C1BAEDEDE5EACA0812C80AAAA2AA5615E3A2F2F8B8B8B2C363656D9AFB4B414B3CC2109A0A2A242697474741433F499989850F6F6F2A1E5278C03705F8686EBFEFE1E33CCE19FCE547B74767662863E4601A89EF529292950E9494D4D95F63B3C3C84AA8751006E33BC6C43BDA7F66AF705082FCA3FFBEF787E7E96F66D6F6F87EA1DED00DC26C6C7C7A1D867727252DA5F17AD95C3C3C3C2E631313150A247424282E0616060008A37B402706ECC8B7FC58D362B2B2B920F1D3CAFBABBBB23D99802B70FFECB14AF78763F3636266CEAE5A2831AF74F6A464646A0448EE700F845A773D3B9B93928D1875FB539BD94979743891CCF01B8EFFCAEAEAEA0449FDBDB5BC14B7A7A3A94C8F11C8073435E7F8DA99F20008CBE250800A36F0902C0E85B820030FA9620008CBEC5E70130F60FB3B622D4C2E2FB550000000049454E44AE426082")

    Dim objCmd As System.Data.SqlClient.SqlCommand = Nothing
    Dim objReader As System.Data.SqlClient.SqlDataReader = Nothing
    Dim sSQL As String = ""
    Dim booErrore As Boolean = False

    ' A blank login returns the fallback without running any query.
    If LoginUtente.ToString.Trim <> "" Then

      'Apro la connessione con il database
      Dim objConnection As New Data.SqlClient.SqlConnection("context connection=true")
      objConnection.Open()


      'Eseguo la lettura dell'immagine
      sSQL = "select ImmagineUtente"
      sSQL = sSQL & " from Postazioni"
      sSQL = sSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
      sSQL = sSQL & "   and SIDUtenteDominioAssociato = suser_sid(@LoginUtente)"
      objCmd = New System.Data.SqlClient.SqlCommand(sSQL, objConnection)
      ' Trimmed and upper-cased like the login in FNUserDescriptionFromLogin, so both functions
      ' resolve the same login to the same workstation.
      objCmd.Parameters.AddWithValue("@LoginUtente", LoginUtente.ToString.Trim.ToUpper)

      Try
        objReader = objCmd.ExecuteReader
      Catch objException As Exception
        booErrore = True
      End Try
      If booErrore = False Then
        With objReader
          If .HasRows = True Then
            .Read()
            ' DBNull or a non-binary value fails the Byte() assignment and leaves the fallback
            ' image.
            Try
              defaultImage = .GetValue(0)
            Catch exErrore As Exception
            End Try
          End If
          .Close()
          objReader = Nothing
        End With
      End If

      objConnection.Close()
    End If

    Return defaultImage

  End Function

''' <summary>
''' Maps a binary Windows SID to the SIDPostazione of a workstation bound to it, returning
''' GUID_NULLO when the SID is NULL, nothing matches, or the value cannot be read as a Guid.
''' </summary>
<SqlFunction(DataAccess:=DataAccessKind.Read)> _
  Public Shared Function FNWindowsSIDToFirstSIDPostazione(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDUtente As SqlTypes.SqlBinary) As SqlTypes.SqlGuid
    Dim objCmd As System.Data.SqlClient.SqlCommand = Nothing
    Dim objReader As System.Data.SqlClient.SqlDataReader = Nothing
    Dim sSQL As String = ""
    Dim booErrore As Boolean = False
    ' Assigned on every path except a failed ExecuteReader; there it keeps the default value of
    ' the SqlGuid structure.
    Dim risultato As SqlTypes.SqlGuid

    If SIDUtente.IsNull = False Then
      'Apro la connessione con il database
      Dim objConnection As New Data.SqlClient.SqlConnection("context connection=true")
      objConnection.Open()


      ' There is no ORDER BY, so when several workstations share the SID, the "first" one is
      ' whichever row the server returns first.
      sSQL = "select SIDPostazione"
      sSQL = sSQL & " from Postazioni"
      sSQL = sSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
      sSQL = sSQL & "   and SIDUtenteDominioAssociato = " & BinaryToSQLString(SIDUtente)
      objCmd = New System.Data.SqlClient.SqlCommand(sSQL, objConnection)

      Try
        objReader = objCmd.ExecuteReader
      Catch objException As Exception
        booErrore = True
      End Try
      If booErrore = False Then
        With objReader
          If .HasRows = True Then
            .Read()
            ' GetGuid throws on a null SIDPostazione; the Catch turns that into GUID_NULLO.
            Try
              risultato = .GetGuid(0)
            Catch exErrore As Exception
              risultato = GUID_NULLO
            End Try
          Else
            risultato = GUID_NULLO
          End If
          .Close()
          objReader = Nothing
        End With
      End If

      objConnection.Close()
    Else
      ' NULL input gives GUID_NULLO, the same value as "not found", so callers cannot tell the two
      ' cases apart.
      risultato = GUID_NULLO
    End If

    Return risultato

  End Function

  ''' <summary>
  ''' Returns the ImmagineUtente of a workstation given directly by its SIDPostazione, or the
  ''' fallback when there is no row or no readable value.
  ''' </summary>
  <SqlFunction(DataAccess:=DataAccessKind.Read)> _
  Public Shared Function FNWorkstationImage(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDPostazione As SqlTypes.SqlGuid) As <SqlFacet(MaxSize:=- _
      1)> SqlTypes.SqlBinary

    ' Fallback image; unlike the SID and login variants, this function has no input check, so a
    ' query always runs.
    Dim defaultImage As Byte() = StringToBinary("0x89504E470D0A1A0A0000000D4948445200000040000000400806000000AA6971DE0000000467414D410000B18F0BFC6105000000097048597300000EC300000EC301C76FA864000003DB49444154785EED9ACB2B7E411CC65F442E1BB141B1B161833F01B993CBC242FC032C4444243B0B94B2B471A75C220B292959D8100B166E25FF82728B989FF17BDE3A7366F09E99EFBC16E77CEADB2C9E99EF3CF3A4CE31E70D319F130480D1B7040160F42D4100187D4B100046DF120480312A5C5F5FB3FEFE7E565454C442A19050858585ACAFAF8F5D5E5E627674884A005B5B5B2C3939593AF477959898C8363636B0DA2ED603C8C9C9511E3292CACACA42177B580BE0E6E64679289DBAB8B840577AAC04F0D3E1EBEBEBD9F6F6367B7878C06CC61E1F1FD9CECE0E6B6A6A52AEE1652B042B01A80E505C5C0CF577CACACA943D6C40DE353B3B5B323E3535053572A6A7A7A53E99999950E9200D6073735332AD73F830F3F3F352BFD5D555A834900690949424982D292981A24F6565A5D0333E3E1E0A0D6401F01718A7515E54B8FB9E9F9F433187CC257F8B739A6C6C6C84624E7373B3D0BBBBBB1B8A3964011414140826F9638D8ABDBD3DA1777E7E3E1473C802701AE4F5F4F404C59CB7B737A93F15D602A0C656FF20008CC6B80DBEBCBC4031E7FDFD5DEA4F0559A7BCBC3CC1E0EEEE2E1473F6F7F785DEB9B9B950CC210BA0ABAB4B30C91F5D54B4B6B60ABD3B3A3AA0984316C0D9D99960921715EEBEC7C7C750CCA173F9495C5C9C60B4BABA1A8A3EFCDF67674F5E9490765B5A5A92CC2E2C2C40F5CEDADA9AD46F7676162A0DB4717E92919121995E5E5E861A39EBEBEB529FB4B434A8749007F0FAFA2A19E75557578719BFD3D0D0A0EC41F97619863C00CEE9E9A9F200BC5A5A5ABE1E6B1F1F1F98FD9F838303D6D6D6A65CC3EBE8E8083369B11200E7E4E44479109DB275788EB500C2A80EE4A5F85BA04DAC05303838A83C904EF5F4F4A02B3DE401F0DB1AD521288AF205280C69004343434AE3E1AAA9A9F9BAED55DDF1F32BB5999919565B5BAB5C1BAEDEDE5EACA0812C80AAAA2AA5615E3A2F2F8B8B8B2C363656D9AFB4B414B3CC2109A0A2A242697474741433F499989850F6F6F2A1E5278C03705F8686EBFEFE1E33CCE19FCE547B74767662863E4601A89EF529292950E9494D4D95F63B3C3C84AA8751006E33BC6C43BDA7F66AF705082FCA3FFBEF787E7E96F66D6F6F87EA1DED00DC26C6C7C7A1D867727252DA5F17AD95C3C3C3C2E631313150A247424282E0616060008A37B402706ECC8B7FC58D362B2B2B920F1D3CAFBABBBB23D99802B70FFECB14AF78763F3636266CEAE5A2831AF74F6A464646A0448EE700F845A773D3B9B93928D1875FB539BD94979743891CCF01B8EFFCAEAEAEA0449FDBDB5BC14B7A7A3A94C8F11C8073435E7F8DA99F20008CBE250800A36F0902C0E85B820030FA9620008CBEC5E70130F60FB3B622D4C2E2FB550000000049454E44AE426082")

    Dim objCmd As System.Data.SqlClient.SqlCommand = Nothing
    Dim objReader As System.Data.SqlClient.SqlDataReader = Nothing
    Dim sSQL As String = ""
    Dim booErrore As Boolean = False

    'Apro la connessione con il database
    Dim objConnection As New Data.SqlClient.SqlConnection("context connection=true")
    objConnection.Open()


    'Eseguo la lettura dell'immagine
    sSQL = "select ImmagineUtente"
    sSQL = sSQL & " from Postazioni"
    sSQL = sSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
    ' The Guid is written into the SQL text as a quoted string literal, and SQL Server converts it
    ' for comparison with SIDPostazione.
    sSQL = sSQL & "   and SIDPostazione = '" & SIDPostazione.ToString & "'"
    objCmd = New System.Data.SqlClient.SqlCommand(sSQL, objConnection)

    Try
      objReader = objCmd.ExecuteReader
    Catch objException As Exception
      booErrore = True
    End Try
    If booErrore = False Then
      With objReader
        If .HasRows = True Then
          .Read()
          ' A null image fails the Byte() assignment and is ignored, so the fallback is returned.
          Try
            defaultImage = .GetValue(0)
          Catch exErrore As Exception
          End Try
        End If
        .Close()
        objReader = Nothing
      End With
    End If

    objConnection.Close()
    Return defaultImage

  End Function

  ''' <summary>
  ''' Returns True only when the hardware row exists, has an owner workstation, and that workstation
  ''' satisfies dbo.FNIsAWorkstationIAssist; every other outcome, including query errors, gives
  ''' False.
  ''' </summary>
  <SqlFunction(DataAccess:=DataAccessKind.Read)> _
  Public Shared Function FNIsAnHardwareObjectIAssist(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDHardware As Guid) As SqlTypes.SqlBoolean
    Dim objCmd As System.Data.SqlClient.SqlCommand = Nothing
    Dim objReader As System.Data.SqlClient.SqlDataReader = Nothing
    Dim sSQL As String = ""
    Dim sMessaggioErrore As String
    Dim booErrore As Boolean = False
    ' Remains GUID_NULLO when the hardware is not found, and that alone skips the second query.
    Dim SIDPostazioneProprietaria As Guid = GUID_NULLO
    Dim countAssistiti As Integer = 0
    Dim objConnection As Data.SqlClient.SqlConnection
    Dim risultato As Boolean = False


    objConnection = New Data.SqlClient.SqlConnection("context connection=true")
    objConnection.Open()

    ' Step one finds which workstation owns the hardware item within the organization.
    sSQL = "select SIDPostazioneProprietario"
    sSQL = sSQL & " from Hardware"
    sSQL = sSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
    sSQL = sSQL & "   and SIDHardware = '" & SIDHardware.ToString & "'"
    objCmd = New System.Data.SqlClient.SqlCommand(sSQL, objConnection)
    Try
      objReader = objCmd.ExecuteReader
    Catch objException As Exception
      booErrore = True
      sMessaggioErrore = objException.Message
    End Try
    If booErrore = False Then
      With objReader
        If .HasRows = True Then
          .Read()
          ' Only the first row is used; a null owner makes GetGuid throw, and that exception is
          ' not inside a Try.
          SIDPostazioneProprietaria = .GetGuid(0)
        Else
          risultato = False
        End If
        .Close()
        objReader = Nothing
      End With
      ' When there is an owner, step two delegates the "assists" decision to the SQL function
      ' dbo.FNIsAWorkstationIAssist instead of repeating its logic here.
      If SIDPostazioneProprietaria <> GUID_NULLO Then
        'Vediamo se la workstation proprietaria dell'hardware assiste delle postazioni
        sSQL = "select count(*)"
        sSQL = sSQL & " from Postazioni"
        sSQL = sSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        sSQL = sSQL & "   and SIDPostazione = '" & SIDPostazioneProprietaria.ToString & "'"
        ' The filter combines the owner's key with the function result, so the count is 1 when the
        ' owner qualifies and 0 otherwise.
        sSQL = sSQL & "   and dbo.FNIsAWorkstationIAssist(SIDOrganizzazione, SIDPostazione) = 1"
        objCmd = New System.Data.SqlClient.SqlCommand(sSQL, objConnection)
        Try
          objReader = objCmd.ExecuteReader
        Catch objException As Exception
          booErrore = True
          sMessaggioErrore = objException.Message
        End Try
        If booErrore = False Then
          With objReader
            ' count(*) without GROUP BY always returns one row, so this branch always runs after a
            ' successful query.
            If .HasRows = True Then
              .Read()

              ' Any positive count means the owner workstation qualifies; for example, a count of
              ' 1 gives True and 0 gives False.
              countAssistiti = .GetInt32(0)
              If countAssistiti > 0 Then
                risultato = True
              Else
                risultato = False
              End If

            Else
              risultato = False
            End If
            .Close()
            objReader = Nothing
          End With
        Else
          risultato = False
        End If
      Else
        risultato = False
      End If
    Else
      risultato = False
    End If


    ' The connection is closed on every path that reaches this point, after both readers have been
    ' closed.
    objConnection.Close()
    Return risultato

  End Function


End Class
