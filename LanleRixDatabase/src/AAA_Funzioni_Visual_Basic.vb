''' <summary>
''' Values and helpers the procedures of this assembly share. The system rows use the fixed GUIDs
''' the upgrade scripts of part 011 write (...0001 the load workstation, the default workstation
''' type, the entrance room and the system rows of area, site, building and floor; ...0002 the
''' unload workstation). The dates "no date" are 1 January 1800, as the scripts write
''' { d '1800-01-01' }.
''' </summary>
Friend Module AAA_Funzioni_Visual_Basic

    ''' <summary>
    ''' GUID_NULLO is the filler that the rule queries below pass for the levels a caller does not
    ''' give. This lets one SQL function serve all three levels.
    ''' </summary>
    Public ReadOnly GUID_NULLO As Guid = Guid.Empty
    ''' <summary>
    ''' When a hardware row has GUID_SISTEMA as its type, the ticket text uses a fixed "undefined"
    ''' wording instead of the looked-up type, manufacturer and model names.
    ''' </summary>
    Public ReadOnly GUID_SISTEMA As New Guid("00000000-0000-0000-0000-000000000001")
    ''' <summary>
    ''' Several of these fields hold the same GUID under different names. A comparison against any
    ''' one of them also matches rows written under another name, so the meaning comes only from the
    ''' call site.
    ''' </summary>
    Public ReadOnly GUID_POSTAZIONE_CARICO As New Guid("00000000-0000-0000-0000-000000000001")
    ''' <summary>
    ''' The ticket text compares the workstation type with GUID_POSTAZIONE_PREDEFINITA. On a match,
    ''' the "(type)" part is left out of the text.
    ''' </summary>
    Public ReadOnly GUID_POSTAZIONE_PREDEFINITA As New Guid("00000000-0000-0000-0000-000000000001")
    Public ReadOnly GUID_ROOM_INGRESSO As New Guid("00000000-0000-0000-0000-000000000001")
    ''' <summary>
    ''' The two suspension GUIDs differ only in their last digit, so they are distinct keys and
    ''' never match each other.
    ''' </summary>
    Public ReadOnly GUID_SOSPENSIONE_RIAPERTURA_TICKET As New Guid("00000000-0000-0000-0000-000000000001")
    Public ReadOnly GUID_SOSPENSIONE_AMMINISTRATIVA As New Guid("00000000-0000-0000-0000-000000000002")
    ''' <summary>
    ''' When the current work date is cleared, DATA_DUMMY is converted to DateTime and written as
    ''' the new value in the modification log. It stands for "no date" where no NULL is stored.
    ''' </summary>
    Public ReadOnly DATA_DUMMY As Date = #1/1/1800#
    Public Const MENO_UNO As Integer = -1

    ''' <summary>
    ''' The default user picture (PNG) as a SQL binary literal, the one the 011 scripts write into
    ''' Postazioni.ImmagineUtente.
    ''' </summary>
    Public Const STRINGA_IMMAGINE_UTENTE_PREDEFINITO As String = "0x89504E470D0A1A0A0000000D4948445200000040000000400806000000AA6971DE0000000467414D410000B18F0BFC6105000000097048597300000EC300000EC301C76FA864000003DB49444154785EED9ACB2B7E411CC65F442E1BB141B1B161833F01B993CBC242FC032C4444243B0B94B2B471A75C220B292959D8100B166E25FF82728B989FF17BDE3A7366F09E99EFBC16E77CEADB2C9E99EF3CF3A4CE31E70D319F130480D1B7040160F42D4100187D4B100046DF120480312A5C5F5FB3FEFE7E565454C442A19050858585ACAFAF8F5D5E5E627674884A005B5B5B2C3939593AF477959898C8363636B0DA2ED603C8C9C9511E3292CACACA42177B580BE0E6E64679289DBAB8B840577AAC04F0D3E1EBEBEBD9F6F6367B7878C06CC61E1F1FD9CECE0E6B6A6A52AEE1652B042B01A80E505C5C0CF577CACACA943D6C40DE353B3B5B323E3535053572A6A7A7A53E99999950E9200D6073735332AD73F830F3F3F352BFD5D555A834900690949424982D292981A24F6565A5D0333E3E1E0A0D6401F01718A7515E54B8FB9E9F9F433187CC257F8B739A6C6C6C84624E7373B3D0BBBBBB1B8A3964011414140826F9638D8ABDBD3DA1777E7E3E1473C802701AE4F5F4F404C59CB7B737A93F15D602A0C656FF20008CC6B80DBEBCBC4031E7FDFD5DEA4F0559A7BCBC3CC1E0EEEE2E1473F6F7F785DEB9B9B950CC210BA0ABAB4B30C91F5D54B4B6B60ABD3B3A3AA0984316C0D9D99960921715EEBEC7C7C750CCA173F9495C5C9C60B4BABA1A8A3EFCDF67674F5E9490765B5A5A92CC2E2C2C40F5CEDADA9AD46F7676162A0DB4717E92919121995E5E5E861A39EBEBEB529FB4B434A8749007F0FAFA2A19E75557578719BFD3D0D0A0EC41F97619863C00CEE9E9A9F200BC5A5A5ABE1E6B1F1F1F98FD9F838303D6D6D6A65CC3EBE8E8083369B11200E7E4E44479109DB275788EB500C2A80EE4A5F85BA04DAC05303838A83C904EF5F4F4A02B3DE401F0DB1AD521288AF205280C69004343434AE3E1AAA9A9F9BAED55DDF1F32BB5999919565B5BAB5C1BAEDEDE5EACA0812C80AAAA2AA5615E3A2F2F8B8B8B2C363656D9AFB4B414B3CC2109A0A2A242697474741433F499989850F6F6F2A1E5278C03705F8686EBFEFE1E33CCE19FCE547B74767662863E4601A89EF529292950E9494D4D95F63B3C3C84AA8751006E33BC6C43BDA7F66AF705082FCA3FFBEF787E7E96F66D6F6F87EA1DED00DC26C6C7C7A1D867727252DA5F17AD95C3C3C3C2E631313150A247424282E0616060008A37B402706ECC8B7FC58D362B2B2B920F1D3CAFBABBBB23D99802B70FFECB14AF78763F3636266CEAE5A2831AF74F6A464646A0448EE700F845A773D3B9B93928D1875FB539BD94979743891CCF01B8EFFCAEAEAEA0449FDBDB5BC14B7A7A3A94C8F11C8073435E7F8DA99F20008CBE250800A36F0902C0E85B820030FA9620008CBEC5E70130F60FB3B622D4C2E2FB550000000049454E44AE426082"
    ''' <summary>
    ''' Default icons of the object kinds: the repository holds no picture for them, so each is an
    ''' empty binary literal.
    ''' </summary>
    Public Const STRINGA_ICONA_POSTAZIONE_PREDEFINITA As String = "0x"
    ''' <summary>
    ''' In SQL text, "0x" is a zero-length binary value, not NULL. A column filled from these
    ''' constants holds a value with no bytes.
    ''' </summary>
    Public Const STRINGA_ICONA_OGGETTO_HARDWARE_PREDEFINITA As String = "0x"
    Public Const STRINGA_ICONA_SERVIZIO_ENTERPRISE_PREDEFINITA As String = "0x"

    ''' <summary>
    ''' Encrypts a password for storage: Rijndael with the same key and vector DecrittaMail (012)
    ''' reads with, the ASCII bytes in, two hex digits per encrypted byte out. "" stays "".
    ''' </summary>
    Public Function Crittografa(ByVal Stringa As String) As String
        ' Nothing or "" returns "" without running the cipher. An empty password is therefore
        ' stored as "" rather than as a padding-only block, and Decritta turns "" back into "".
        If Stringa Is Nothing OrElse Stringa = "" Then Return ""
        ' The 32-byte array gives a 256-bit key, and the 16-byte vector matches RijndaelManaged's
        ' default 128-bit block. Decritta builds the same two arrays, so any change here must be
        ' made there too, or stored passwords will no longer decrypt.
        Dim Chiave() As Byte = New Byte(31) {}
        Dim VettoreIV() As Byte = New Byte(15) {}
        ' Both functions use RijndaelManaged's default mode and padding, CBC with PKCS7. Changing
        ' either on one side only breaks Decritta, which Tran_InviaMailTest calls on the stored
        ' SMTP password.
        Dim rm As New System.Security.Cryptography.RijndaelManaged()
        Dim ms As New System.IO.MemoryStream()
        Dim cs As New System.Security.Cryptography.CryptoStream(ms, rm.CreateEncryptor(Chiave, VettoreIV), System.Security.Cryptography.CryptoStreamMode.Write)
        ' Both directions use ASCII, so the bytes encrypted here are the same bytes Decritta
        ' decodes after decryption.
        Dim Dati() As Byte = New System.Text.ASCIIEncoding().GetBytes(Stringa)
        cs.Write(Dati, 0, Dati.Length)
        ' FlushFinalBlock writes the last padded block, so ms is complete only after this call.
        ' With PKCS7, "abc" (3 bytes) becomes one 16-byte block, 32 hex digits. A 16-character
        ' password becomes 32 bytes, 64 hex digits, because a whole padding block is added.
        cs.FlushFinalBlock()
        ' The encrypted bytes are copied out of ms before the streams are closed.
        Dim Risultato As String = BinaryToString(ms.ToArray)
        ' Closing the crypto stream also closes ms underneath it. The result string is already
        ' built at this point.
        cs.Close()
        Return Risultato
    End Function

    ''' <summary>
    ''' The reverse of Crittografa: hex pairs to bytes, decrypted and read as ASCII. A blank string
    ''' gives "".
    ''' </summary>
    Public Function Decritta(ByVal StringaCrypt As String) As String
        ' Here a whitespace-only string also counts as blank, while Crittografa would encrypt it.
        ' A stored value made only of spaces therefore reads back as "".
        If StringaCrypt Is Nothing OrElse Trim(StringaCrypt) = "" Then Return ""
        Dim Chiave() As Byte = New Byte(31) {}
        Dim VettoreIV() As Byte = New Byte(15) {}
        Dim rm As New System.Security.Cryptography.RijndaelManaged()
        Dim ms As New System.IO.MemoryStream(StringToBinary(StringaCrypt))
        Dim cs As New System.Security.Cryptography.CryptoStream(ms, rm.CreateDecryptor(Chiave, VettoreIV), System.Security.Cryptography.CryptoStreamMode.Read)
        ' VB array bounds are inclusive, so Buffer has ms.Length + 1 bytes. Removing the padding
        ' makes the plaintext shorter than the ciphertext, so it fits. For example, 32 hex digits
        ' give 16 bytes and a 17-byte buffer, and "abc" fills 3 of them.
        Dim Buffer(CInt(ms.Length)) As Byte
        Dim Letti As Integer = 0, Ultimi As Integer
        Do
            ' A single Read can return fewer bytes than requested, so the loop appends at offset
            ' Letti until Read returns 0. A ciphertext that does not decrypt with these settings
            ' throws from Read, and nothing here catches that.
            Ultimi = cs.Read(Buffer, Letti, Buffer.Length - Letti)
            Letti += Ultimi
        Loop While Ultimi > 0
        ' Closing the crypto stream also closes the memory stream built from the hex text.
        cs.Close()
        ' Only the first Letti bytes are decoded, so the spare slot at the end of Buffer adds no
        ' characters.
        Return New System.Text.ASCIIEncoding().GetString(Buffer, 0, Letti)
    End Function


    ''' <summary>
    ''' Runs one query with parameters @P0, @P1, ... on the caller's connection and transaction and
    ''' returns its first value; a failure or no row gives Nothing.
    ''' </summary>
    Private Function Tran_PrimoValore(ByVal Connessione As System.Data.SqlClient.SqlConnection, ByVal Transazione As System.Data.SqlClient.SqlTransaction, ByVal StringaSQL As String, ByVal ParamArray Valori() As Object) As Object
        ' Every failure lands in the Catch and returns Nothing, from building the command to an
        ' error raised inside a rule function. Callers cannot tell a failed query from a missing
        ' row: the existence checks give False, and so does Tran_Vero.
        Try
            ' The command runs on the caller's connection, so no new connection is opened for
            ' these checks.
            Dim Comando As New System.Data.SqlClient.SqlCommand(StringaSQL, Connessione)
            ' The command joins the caller's transaction. The checks therefore see rows the caller
            ' has written but not yet committed.
            Comando.Transaction = Transazione
            ' With no extra arguments the loop does not run, and the query is sent with no
            ' parameters.
            For i As Integer = 0 To Valori.Length - 1
                ' Parameters are named by position: the first extra argument becomes @P0, the
                ' second @P1. The SQL text and the argument order must match. AddWithValue takes
                ' the type from each value, so SqlGuid arguments go in as uniqueidentifier.
                Comando.Parameters.AddWithValue("@P" & i.ToString, Valori(i))
            Next
            Dim Valore As Object = Comando.ExecuteScalar()
            ' ExecuteScalar returns Nothing when there is no row and DBNull when the first value
            ' is NULL. Both come out as Nothing, so a rule function that returns NULL reads as
            ' False.
            If Valore Is DBNull.Value Then Return Nothing
            Return Valore
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Nothing gives False, whether it came from a failure, no row or a NULL. Otherwise CBool
    ''' converts the value, so a bit 1 or any nonzero number gives True.
    ''' </summary>
    Private Function Tran_Vero(ByVal Valore As Object) As Boolean
        Return Valore IsNot Nothing AndAlso CBool(Valore)
    End Function

    ''' <summary>
    ''' The Tran_OggettoEsistente_ functions tell whether the object, with the parents given before
    ''' it, is a row of its table for the organization.
    ''' </summary>
    Public Function Tran_OggettoEsistente_SIDTipoProblema1(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema1 As System.Data.SqlTypes.SqlGuid) As Boolean
        ' If(value, 0) turns Nothing into 0, so a failed count reads as "does not exist". A count
        ' of 1 gives True; a count of 0 or a query error gives False.
        Return CInt(If(Tran_PrimoValore(Connessione, Transazione, "select count(*) from TipiProblema1 where SIDOrganizzazione = @P0 and SIDTipoProblema1 = @P1", SIDOrganizzazione, SIDTipoProblema1), 0)) > 0
    End Function

    Public Function Tran_OggettoEsistente_SIDTipoProblema2(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema2 As System.Data.SqlTypes.SqlGuid) As Boolean
        ' The level-2 row must also match its level-1 parent. A valid level-2 SID paired with a
        ' different level-1 SID is reported as missing.
        Return CInt(If(Tran_PrimoValore(Connessione, Transazione, "select count(*) from TipiProblema2 where SIDOrganizzazione = @P0 and SIDTipoProblema1 = @P1 and SIDTipoProblema2 = @P2", SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2), 0)) > 0
    End Function

    Public Function Tran_OggettoEsistente_SIDTipoProblema3(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema2 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema3 As System.Data.SqlTypes.SqlGuid) As Boolean
        ' A level-3 type exists only when one row holds all four keys: the organization, both
        ' parent levels and its own SID.
        Return CInt(If(Tran_PrimoValore(Connessione, Transazione, "select count(*) from TipiProblema3 where SIDOrganizzazione = @P0 and SIDTipoProblema1 = @P1 and SIDTipoProblema2 = @P2 and SIDTipoProblema3 = @P3", SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3), 0)) > 0
    End Function

    Public Function Tran_OggettoEsistente_SIDContratto(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDContratto As System.Data.SqlTypes.SqlGuid) As Boolean
        ' Contracts are checked by organization and contract SID only; no problem type takes part
        ' in this check.
        Return CInt(If(Tran_PrimoValore(Connessione, Transazione, "select count(*) from Contratti where SIDOrganizzazione = @P0 and SIDContratto = @P1", SIDOrganizzazione, SIDContratto), 0)) > 0
    End Function

    Public Function Tran_OggettoEsistente_SIDPriorità(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDContratto As System.Data.SqlTypes.SqlGuid, ByVal SIDPriorità As System.Data.SqlTypes.SqlGuid) As Boolean
        ' Priorities belong to a contract. The same priority SID under another contract of the
        ' organization gives False.
        Return CInt(If(Tran_PrimoValore(Connessione, Transazione, "select count(*) from ContrattiTipiPriorità where SIDOrganizzazione = @P0 and SIDContratto = @P1 and SIDPriorità = @P2", SIDOrganizzazione, SIDContratto, SIDPriorità), 0)) > 0
    End Function

    Public Function Tran_OggettoEsistente_SIDCopertura(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDContratto As System.Data.SqlTypes.SqlGuid, ByVal SIDCopertura As System.Data.SqlTypes.SqlGuid) As Boolean
        ' Coverages are scoped like priorities, by organization and contract, so the contract must
        ' be the one the coverage was defined under.
        Return CInt(If(Tran_PrimoValore(Connessione, Transazione, "select count(*) from ContrattiTipiCopertura where SIDOrganizzazione = @P0 and SIDContratto = @P1 and SIDCopertura = @P2", SIDOrganizzazione, SIDContratto, SIDCopertura), 0)) > 0
    End Function

    Public Function Tran_OggettoEsistente_SIDTipoGruppoSupporto1(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoGruppoSupporto1 As System.Data.SqlTypes.SqlGuid) As Boolean
        ' The support group hierarchy has two type levels above the group itself, and this first
        ' check needs only the organization.
        Return CInt(If(Tran_PrimoValore(Connessione, Transazione, "select count(*) from TipiGruppoSupporto1 where SIDOrganizzazione = @P0 and SIDTipoGruppoSupporto1 = @P1", SIDOrganizzazione, SIDTipoGruppoSupporto1), 0)) > 0
    End Function

    Public Function Tran_OggettoEsistente_SIDTipoGruppoSupporto2(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoGruppoSupporto1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoGruppoSupporto2 As System.Data.SqlTypes.SqlGuid) As Boolean
        ' The level-2 group type must sit under the given level-1 type in the same row, or the
        ' check fails.
        Return CInt(If(Tran_PrimoValore(Connessione, Transazione, "select count(*) from TipiGruppoSupporto2 where SIDOrganizzazione = @P0 and SIDTipoGruppoSupporto1 = @P1 and SIDTipoGruppoSupporto2 = @P2", SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2), 0)) > 0
    End Function

    Public Function Tran_OggettoEsistente_SIDGruppoSupporto(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoGruppoSupporto1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoGruppoSupporto2 As System.Data.SqlTypes.SqlGuid, ByVal SIDGruppoSupporto As System.Data.SqlTypes.SqlGuid) As Boolean
        ' A support group exists only with both of its type levels. There is no third type level
        ' here, unlike problem and solution types.
        Return CInt(If(Tran_PrimoValore(Connessione, Transazione, "select count(*) from GruppiSupporto where SIDOrganizzazione = @P0 and SIDTipoGruppoSupporto1 = @P1 and SIDTipoGruppoSupporto2 = @P2 and SIDGruppoSupporto = @P3", SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto), 0)) > 0
    End Function

    Public Function Tran_OggettoEsistente_SIDTipoSoluzione1(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoSoluzione1 As System.Data.SqlTypes.SqlGuid) As Boolean
        ' Solution types mirror the three-level problem types. Each level is checked together with
        ' all its parents.
        Return CInt(If(Tran_PrimoValore(Connessione, Transazione, "select count(*) from TipiSoluzione1 where SIDOrganizzazione = @P0 and SIDTipoSoluzione1 = @P1", SIDOrganizzazione, SIDTipoSoluzione1), 0)) > 0
    End Function

    Public Function Tran_OggettoEsistente_SIDTipoSoluzione2(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoSoluzione1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoSoluzione2 As System.Data.SqlTypes.SqlGuid) As Boolean
        ' The level-2 solution type is found only under its own level-1 parent.
        Return CInt(If(Tran_PrimoValore(Connessione, Transazione, "select count(*) from TipiSoluzione2 where SIDOrganizzazione = @P0 and SIDTipoSoluzione1 = @P1 and SIDTipoSoluzione2 = @P2", SIDOrganizzazione, SIDTipoSoluzione1, SIDTipoSoluzione2), 0)) > 0
    End Function

    Public Function Tran_OggettoEsistente_SIDTipoSoluzione3(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoSoluzione1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoSoluzione2 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoSoluzione3 As System.Data.SqlTypes.SqlGuid) As Boolean
        ' All four keys must match one TipiSoluzione3 row for a True result.
        Return CInt(If(Tran_PrimoValore(Connessione, Transazione, "select count(*) from TipiSoluzione3 where SIDOrganizzazione = @P0 and SIDTipoSoluzione1 = @P1 and SIDTipoSoluzione2 = @P2 and SIDTipoSoluzione3 = @P3", SIDOrganizzazione, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3), 0)) > 0
    End Function

    ''' <summary>
    ''' The Tran_OggettoAutorizzato_ functions ask the problem-type rules of this assembly (the FN
    ''' functions of UserDefinedFunctions) whether the object may be used with the three problem
    ''' types; contracts, priorities and coverages are looked up with the supplier of the contract,
    ''' support groups with the assignment rules, solution types with the closing rules. Parts not
    ''' given are passed as GUID_NULLO.
    ''' </summary>
    Public Function Tran_OggettoAutorizzato_SIDContratto(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema2 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema3 As System.Data.SqlTypes.SqlGuid, ByVal SIDContratto As System.Data.SqlTypes.SqlGuid) As Boolean
        ' The supplier is not a parameter: a subquery reads it from the contract row. @P4 appears
        ' twice, once for that lookup and once as the contract argument. A missing contract row
        ' makes the subquery yield NULL as the supplier.
        Return Tran_Vero(Tran_PrimoValore(Connessione, Transazione, "select dbo.FNTipoProblemaFornitoreContrattoAutorizzato(@P0, @P1, @P2, @P3, (select SIDFornitore from Contratti where SIDOrganizzazione = @P0 and SIDContratto = @P4), @P4)", SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDContratto))
    End Function

    Public Function Tran_OggettoAutorizzato_SIDPriorità(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema2 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema3 As System.Data.SqlTypes.SqlGuid, ByVal SIDContratto As System.Data.SqlTypes.SqlGuid, ByVal SIDPriorità As System.Data.SqlTypes.SqlGuid) As Boolean
        ' Uses the same supplier lookup as the contract check. The priority goes in as @P5 after
        ' the contract.
        Return Tran_Vero(Tran_PrimoValore(Connessione, Transazione, "select dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato(@P0, @P1, @P2, @P3, (select SIDFornitore from Contratti where SIDOrganizzazione = @P0 and SIDContratto = @P4), @P4, @P5)", SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDContratto, SIDPriorità))
    End Function

    Public Function Tran_OggettoAutorizzato_SIDCopertura(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema2 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema3 As System.Data.SqlTypes.SqlGuid, ByVal SIDContratto As System.Data.SqlTypes.SqlGuid, ByVal SIDCopertura As System.Data.SqlTypes.SqlGuid) As Boolean
        ' Coverage follows the priority pattern, with the coverage SID as @P5 and the supplier
        ' taken from the contract.
        Return Tran_Vero(Tran_PrimoValore(Connessione, Transazione, "select dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato(@P0, @P1, @P2, @P3, (select SIDFornitore from Contratti where SIDOrganizzazione = @P0 and SIDContratto = @P4), @P4, @P5)", SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDContratto, SIDCopertura))
    End Function

    Public Function Tran_OggettoAutorizzato_SIDTipoGruppoSupporto1(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema2 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema3 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoGruppoSupporto1 As System.Data.SqlTypes.SqlGuid) As Boolean
        ' One assignment rule function serves all three support levels. Here only the level-1
        ' group type is known, so level 2 and the group go in as GUID_NULLO.
        Return Tran_Vero(Tran_PrimoValore(Connessione, Transazione, "select dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione(@P0, @P1, @P2, @P3, @P4, @P5, @P6)", SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoGruppoSupporto1, GUID_NULLO, GUID_NULLO))
    End Function

    Public Function Tran_OggettoAutorizzato_SIDTipoGruppoSupporto2(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema2 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema3 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoGruppoSupporto1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoGruppoSupporto2 As System.Data.SqlTypes.SqlGuid) As Boolean
        ' Level 2 is now real, and only the group position is still passed as GUID_NULLO.
        Return Tran_Vero(Tran_PrimoValore(Connessione, Transazione, "select dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione(@P0, @P1, @P2, @P3, @P4, @P5, @P6)", SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, GUID_NULLO))
    End Function

    Public Function Tran_OggettoAutorizzato_SIDGruppoSupporto(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema2 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema3 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoGruppoSupporto1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoGruppoSupporto2 As System.Data.SqlTypes.SqlGuid, ByVal SIDGruppoSupporto As System.Data.SqlTypes.SqlGuid) As Boolean
        ' The full chain is given, so the rule judges the specific group under its two type
        ' levels.
        Return Tran_Vero(Tran_PrimoValore(Connessione, Transazione, "select dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione(@P0, @P1, @P2, @P3, @P4, @P5, @P6)", SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto))
    End Function

    Public Function Tran_OggettoAutorizzato_SIDTipoSoluzione1(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema2 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema3 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoSoluzione1 As System.Data.SqlTypes.SqlGuid) As Boolean
        ' The closing rule function takes three solution positions. Only level 1 is filled here;
        ' the other two get GUID_NULLO.
        Return Tran_Vero(Tran_PrimoValore(Connessione, Transazione, "select dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura(@P0, @P1, @P2, @P3, @P4, @P5, @P6)", SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoSoluzione1, GUID_NULLO, GUID_NULLO))
    End Function

    Public Function Tran_OggettoAutorizzato_SIDTipoSoluzione2(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema2 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema3 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoSoluzione1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoSoluzione2 As System.Data.SqlTypes.SqlGuid) As Boolean
        ' Levels 1 and 2 are given, and level 3 is GUID_NULLO.
        Return Tran_Vero(Tran_PrimoValore(Connessione, Transazione, "select dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura(@P0, @P1, @P2, @P3, @P4, @P5, @P6)", SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoSoluzione1, SIDTipoSoluzione2, GUID_NULLO))
    End Function

    Public Function Tran_OggettoAutorizzato_SIDTipoSoluzione3(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema2 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema3 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoSoluzione1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoSoluzione2 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoSoluzione3 As System.Data.SqlTypes.SqlGuid) As Boolean
        ' All three solution levels are real, so the closing rule checks the exact leaf type.
        Return Tran_Vero(Tran_PrimoValore(Connessione, Transazione, "select dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura(@P0, @P1, @P2, @P3, @P4, @P5, @P6)", SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3))
    End Function

    ''' <summary>
    ''' Loads what the three problem types allow: no contract, a contract, the default contract of
    ''' the object, the default support group at assignment, enterprise services, workstations,
    ''' hardware objects, and the hardware contained in the workstation. Each flag is False when it
    ''' cannot be read.
    ''' </summary>
    Public Sub Tran_CaricaAutorizzazioniPerTipoProblema(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema2 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema3 As System.Data.SqlTypes.SqlGuid, ByRef SwAssegnaNessunContratto As Boolean, ByRef SwAssegnaContratto As Boolean, ByRef SwAssegnaContrattoPredefinito As Boolean, ByRef SwAssegnaGruppoSupportoPredefinito As Boolean, ByRef SwAssegnaServizioEnterprise As Boolean, ByRef SwAssegnaPostazione As Boolean, ByRef SwAssegnaOggettoHardware As Boolean, ByRef SwAssegnaOggettoHardwarePredefinito As Boolean)
        ' Each flag comes from its own query. A failing or NULL-returning rule function turns only
        ' that flag False, and the later flags are still read.
        SwAssegnaNessunContratto = Tran_Vero(Tran_PrimoValore(Connessione, Transazione, "select dbo.FNTipoProblemaAutorizzazionePerUtilizzoSenzaFornitoreEContratto(@P0, @P1, @P2, @P3)", SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3))
        SwAssegnaContratto = Tran_Vero(Tran_PrimoValore(Connessione, Transazione, "select dbo.FNTipoProblemaAutorizzazionePerUtilizzoConFornitoreEContratto(@P0, @P1, @P2, @P3)", SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3))
        ' This flag covers the default supplier and contract stored on the object, separately from
        ' the two general contract permissions above.
        SwAssegnaContrattoPredefinito = Tran_Vero(Tran_PrimoValore(Connessione, Transazione, "select dbo.FNTipoProblemaAutorizzazionePerFornitoreEContrattoPredefinitiSuOggetto(@P0, @P1, @P2, @P3)", SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3))
        ' The default support group on the object is allowed only through this assignment-time
        ' rule.
        SwAssegnaGruppoSupportoPredefinito = Tran_Vero(Tran_PrimoValore(Connessione, Transazione, "select dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione(@P0, @P1, @P2, @P3)", SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3))
        SwAssegnaServizioEnterprise = Tran_Vero(Tran_PrimoValore(Connessione, Transazione, "select dbo.FNTipoProblemaAutorizzazionePerServiziEnterprise(@P0, @P1, @P2, @P3)", SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3))
        SwAssegnaPostazione = Tran_Vero(Tran_PrimoValore(Connessione, Transazione, "select dbo.FNTipoProblemaAutorizzazionePerPostazioni(@P0, @P1, @P2, @P3)", SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3))
        SwAssegnaOggettoHardware = Tran_Vero(Tran_PrimoValore(Connessione, Transazione, "select dbo.FNTipoProblemaAutorizzazionePerOggettiHardware(@P0, @P1, @P2, @P3)", SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3))
        ' The last output, SwAssegnaOggettoHardwarePredefinito, is filled from the rule about
        ' hardware contained in workstations. Pair outputs with rules by this line, not by how
        ' similar their names look.
        SwAssegnaOggettoHardwarePredefinito = Tran_Vero(Tran_PrimoValore(Connessione, Transazione, "select dbo.FNTipoProblemaAutorizzazionePerPostazioniOggettiHardwareContenuti(@P0, @P1, @P2, @P3)", SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3))
    End Sub

End Module
