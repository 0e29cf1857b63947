''' <summary>
''' Builds the T-SQL text for one upgrade step as plain strings. Each public function returns one
''' script and none of them touches a database, so whatever calls them has to run the text. The
''' scripts create tables with their keys and grants, rename tables and columns with sp_rename, and
''' move data through cursors over Organizzazioni, Contratti, StoricoChiamate and
''' StoricoChiamateChiamateFiglie. The cursor scripts give every T-SQL variable and cursor a suffix
''' unique to their function, so the names stay apart when several texts are joined into one batch.
''' Some scripts depend on order: EliminaTipoRiparazioneNonDefinito reads names that
''' RinominaTipiRiparazioneInTipiSoluzione1 changes, and TrasformaNoteSospensioneInWorkInfo reads
''' suspension notes that RiattivaChiamateChiuseSospese clears. Role names, system GUIDs and
''' enumerated codes come from members such as ConnettoriLanleRix, GUID_NULLO_internal and
''' TipoEventoInternal, and are written into the text as literals.
''' </summary>
Module Elenco_script_upgrade_35_iniziale

    ''' <summary>
    ''' Ritorna lo script di attivazione stato in aggiornamento.
    ''' </summary>
    Public Function ScriptIniziale_35SP0_AttivaInAggiornamento() As String
        ' The function only builds text. The returned statement has no BEGIN TRANSACTION or COMMIT
        ' of its own, so it commits or rolls back with whatever transaction is open on the
        ' connection that runs it.
        Dim sRitorno As String = ""

        ' The update has no WHERE clause, so it sets the flag on every row of Configurazione.
        sRitorno += " update Configurazione set InAggiornamento = 1"

        ' Like every script in this module, the text starts with a space and ends with no
        ' separator. Two scripts joined end to end therefore still keep a space between the last
        ' word of one and the first word of the next.
        Return sRitorno

    End Function

    ''' <summary>
    ''' Grants select and execute rights to the ConnettoriLanleRix role. Repeating a grant that already
    ''' exists succeeds, so the script can run more than once.
    ''' </summary>
    Public Function ScriptIniziale_35SP0_AssegnaDirittiLanleRixConnectors() As String
        ' Each grant wraps the ConnettoriLanleRix value in square brackets. A role name containing
        ' spaces, like the literal role names used further down, still parses as one identifier.
        Dim sRitorno As String = ""

        ' The grants are written back to back with only a leading space between them, since T-SQL
        ' needs no semicolon between these statements. A GRANT on an object that does not exist
        ' raises an error, so every table and procedure named here has to exist before this script
        ' runs.
        sRitorno += " grant select on dbo.AggiornamentoConnettori to [" & ConnettoriLanleRix & "]"
        sRitorno += " grant select on dbo.AggiornamentoLog to [" & ConnettoriLanleRix & "]"
        ' This script gives the role only select on these five tables, with no insert, update or
        ' delete right on them.
        sRitorno += " grant select on dbo.Hardware to [" & ConnettoriLanleRix & "]"
        sRitorno += " grant select on dbo.HardwareDocumenti to [" & ConnettoriLanleRix & "]"
        sRitorno += " grant select on dbo.TipiSospensione to [" & ConnettoriLanleRix & "]"
        ' Two procedures are granted on their own. Fifteen more follow in three groups of five,
        ' with the prefixes SPLanleRixCon, SPDormeNix and SPBrariDex, and each group uses the same
        ' five suffixes in the same order.
        sRitorno += " grant execute on dbo.SPConnettoreEliminaLog to [" & ConnettoriLanleRix & "]"
        sRitorno += " grant execute on dbo.SPDocumentoHardwareCreaOModifica to [" & ConnettoriLanleRix & "]"
        sRitorno += " grant execute on dbo.SPLanleRixConComponenteHardwareAggiungi to [" & ConnettoriLanleRix & "]"
        sRitorno += " grant execute on dbo.SPLanleRixConComponenteSoftwareAggiungi to [" & ConnettoriLanleRix & "]"
        sRitorno += " grant execute on dbo.SPLanleRixConComponentiHardwareSoftwareElimina to [" & ConnettoriLanleRix & "]"
        sRitorno += " grant execute on dbo.SPLanleRixConHardwareCreaOModifica to [" & ConnettoriLanleRix & "]"
        sRitorno += " grant execute on dbo.SPLanleRixConLogAggiungiLinea to [" & ConnettoriLanleRix & "]"
        ' The SPDormeNix group repeats the five suffixes of the group above in the same order.
        ' Nothing generates these lines, so a procedure added to one family needs its grant
        ' written by hand for each of the others.
        sRitorno += " grant execute on dbo.SPDormeNixComponenteHardwareAggiungi to [" & ConnettoriLanleRix & "]"
        sRitorno += " grant execute on dbo.SPDormeNixComponenteSoftwareAggiungi to [" & ConnettoriLanleRix & "]"
        sRitorno += " grant execute on dbo.SPDormeNixComponentiHardwareSoftwareElimina to [" & ConnettoriLanleRix & "]"
        sRitorno += " grant execute on dbo.SPDormeNixHardwareCreaOModifica to [" & ConnettoriLanleRix & "]"
        sRitorno += " grant execute on dbo.SPDormeNixLogAggiungiLinea to [" & ConnettoriLanleRix & "]"
        ' Same five suffixes again, for the SPBrariDex prefix. A misspelt procedure name here
        ' fails only that grant's statement, because each grant names exactly one object.
        sRitorno += " grant execute on dbo.SPBrariDexComponenteHardwareAggiungi to [" & ConnettoriLanleRix & "]"
        sRitorno += " grant execute on dbo.SPBrariDexComponenteSoftwareAggiungi to [" & ConnettoriLanleRix & "]"
        sRitorno += " grant execute on dbo.SPBrariDexComponentiHardwareSoftwareElimina to [" & ConnettoriLanleRix & "]"
        sRitorno += " grant execute on dbo.SPBrariDexHardwareCreaOModifica to [" & ConnettoriLanleRix & "]"
        sRitorno += " grant execute on dbo.SPBrariDexLogAggiungiLinea to [" & ConnettoriLanleRix & "]"

        Return sRitorno

    End Function

    ''' <summary>
    ''' Creates HardwareInterfacce, keyed by organization, hardware and interface. A CREATE TABLE
    ''' for an existing table fails, so the script runs once.
    ''' </summary>
    Public Function ScriptIniziale_35SP0_CreazioneTabellaHardwareInterfacce() As String
        ' The builder declares the table, then adds the key and the grants in the same text. Each
        ' piece after the CREATE ends with vbCr.
        Dim sRitorno As String = ""

        ' Every column is NOT NULL and none has a default, so each insert into this table has to
        ' supply all eight values.
        sRitorno += "  CREATE TABLE dbo.HardwareInterfacce("
        ' The three uniqueidentifier columns form the key together. SIDOrganizzazione comes first,
        ' so the clustered index keeps each organization's interfaces next to each other, grouped
        ' in turn by hardware.
        sRitorno += "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        sRitorno += "	[SIDHardware] [uniqueidentifier] NOT NULL,"
        sRitorno += "  [SIDInterfaccia] [uniqueidentifier] NOT NULL,"
        ' char(150) is fixed width: a shorter description is stored padded with trailing spaces up
        ' to 150 characters. T-SQL equality ignores trailing spaces, so 'eth0' and its padded
        ' stored value compare equal.
        sRitorno += "	[DescrizioneInterfaccia] [char](150) NOT NULL,"
        ' char(20) is wide enough for a colon-separated MAC address, which is 17 characters, e.g.
        ' 00:1A:2B:3C:4D:5E.
        sRitorno += "	[MACAddress] [char](20) NOT NULL,"
        ' The automatic-update flag is a NOT NULL bit, so every interface row has to state 0 or 1
        ' explicitly.
        sRitorno += "	[AggiornamentoAutomatico] [bit] NOT NULL,"
        ' varbinary(85) is the type SUSER_SID() returns. The same type holds operator identifiers
        ' in every table this module creates, including the column that the dependent-calls script
        ' fills with SUSER_SID().
        sRitorno += "	[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        ' datetime keeps times only to about three milliseconds, rounding to .000, .003 or .007.
        ' Two changes made within the same few milliseconds can therefore store the same
        ' DataModifica.
        sRitorno += "	[DataModifica] [datetime] NOT NULL"
        ' vbCr only separates the statements in the text. The ALTER can follow in the same batch
        ' because the table already exists when it runs.
        sRitorno += " ) ON [PRIMARY]" & vbCr
        ' The constraint name is fixed text and must be unique among the schema's objects. Even if
        ' the CREATE TABLE were skipped, adding this key a second time would fail on the name.
        sRitorno += " ALTER TABLE dbo.HardwareInterfacce ADD CONSTRAINT"
        sRitorno += "  PK_HardwareInterfacce PRIMARY KEY CLUSTERED"
        sRitorno += "  ("
        sRitorno += "	  [SIDOrganizzazione] ASC,"
        sRitorno += "	  [SIDHardware] ASC,"
        sRitorno += "		[SIDInterfaccia] ASC"
        ' With IGNORE_DUP_KEY = OFF, an insert carrying a repeated key raises an error and fails
        ' as a whole, instead of dropping the duplicate row in silence. Both row and page locks
        ' stay allowed on the index.
        sRitorno += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & vbCr
        ' Every user can see the definition, but only the supervisor and operator roles get select
        ' rights. No write right is granted here.
        sRitorno += " grant view definition on [dbo].[HardwareInterfacce] to [public]" & vbCr
        ' Here the role names are literals, while the renaming scripts further down take them from
        ' constants such as SupervisoriLanleRix. Changing those constants does not change this
        ' text.
        sRitorno += " grant select on [dbo].[HardwareInterfacce] to [LanleRix Supervisors], [LanleRix Operators]" & vbCr

        ' Assigning to the function's own name sets its return value, which End Function then
        ' hands back. The effect is the same as the Return statements used elsewhere in this
        ' module.
        ScriptIniziale_35SP0_CreazioneTabellaHardwareInterfacce = sRitorno

    End Function

    ''' <summary>
    ''' Creates HardwareInterfacceIndirizziIP. The IP address is part of the key, so one interface
    ''' can hold several addresses, but not the same address twice.
    ''' </summary>
    Public Function ScriptIniziale_35SP0_CreazioneTabellaHardwareInterfacceIndirizziIP() As String
        ' Builds the address table the same way as the interface table, but with a four-column key
        ' instead of three.
        Dim sRitorno As String = ""

        ' The first three columns repeat the interface table's key, so each address row names its
        ' interface by organization, hardware and interface SID. The script declares no foreign
        ' key between the two tables.
        sRitorno += "  CREATE TABLE dbo.HardwareInterfacceIndirizziIP("
        sRitorno += "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        sRitorno += "	[SIDHardware] [uniqueidentifier] NOT NULL,"
        sRitorno += "  [SIDInterfaccia] [uniqueidentifier] NOT NULL,"
        ' char(40) fits the full text form of an IPv6 address: 8 groups of 4 hex digits plus 7
        ' colons is 39 characters. Shorter values are padded with spaces.
        sRitorno += "	[IndirizzoIP] [char](40) NOT NULL,"
        ' The flag, the operator and the date are kept per address. Each address of an interface
        ' can therefore carry its own automatic-update flag and its own last change.
        sRitorno += "	[AggiornamentoAutomatico] [bit] NOT NULL,"
        sRitorno += "	[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        sRitorno += "	[DataModifica] [datetime] NOT NULL"
        sRitorno += " ) ON [PRIMARY]" & vbCr
        ' The key name follows the PK_ plus table name pattern that every table created in this
        ' module uses.
        sRitorno += " ALTER TABLE dbo.HardwareInterfacceIndirizziIP ADD CONSTRAINT"
        sRitorno += "  PK_HardwareInterfacceIndirizziIP PRIMARY KEY CLUSTERED"
        sRitorno += "  ("
        sRitorno += "	  [SIDOrganizzazione] ASC,"
        sRitorno += "	  [SIDHardware] ASC,"
        sRitorno += "		[SIDInterfaccia] ASC,"
        sRitorno += "		[IndirizzoIP] ASC"
        sRitorno += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & vbCr
        sRitorno += " grant view definition on [dbo].[HardwareInterfacceIndirizziIP] to [public]" & vbCr
        ' The same two roles get select as on the interface table. The call-center role, which can
        ' read TipiChiamata, gets nothing here.
        sRitorno += " grant select on [dbo].[HardwareInterfacceIndirizziIP] to [LanleRix Supervisors], [LanleRix Operators]" & vbCr

        ScriptIniziale_35SP0_CreazioneTabellaHardwareInterfacceIndirizziIP = sRitorno

    End Function

    ''' <summary>
    ''' Creates TipiChiamata and gives every organization one call type, stored under the fixed SID
    ''' GUID_SISTEMA_internal. Because the primary key is organization plus type SID, each
    ''' organization can hold that type only once.
    ''' </summary>
    Public Function ScriptIniziale_35SP0_CreazioneEPopolazioneTabellaTipiChiamata() As String
        ' The script declares its variables and cursor, stores the icon, creates and keys the
        ' table, grants rights, and then walks the organizations, inserting one row for each.
        Dim sRitorno As String = ""
        ' A T-SQL variable can be declared only once per batch, and a cursor name has to be unique
        ' while it exists. This suffix keeps the names apart from those of the other scripts in
        ' this module if they share a batch.
        Dim sPostFissoVariabili As String = "_CreazioneEPopolazioneTabellaTipiChiamata"

        ' Each variable has the type of the TipiChiamata column it feeds: uniqueidentifier, bit,
        ' smallint, int, varbinary(85) and datetime. The insert therefore makes no type
        ' conversion.
        sRitorno += " declare @SIDOrganizzazione" & sPostFissoVariabili & " uniqueidentifier"
        sRitorno += " declare @ModificaAnnoRiferimentoAutomaticamente" & sPostFissoVariabili & " bit"
        sRitorno += " declare @AnnoRiferimentoCorrente" & sPostFissoVariabili & " smallint"
        sRitorno += " declare @UltimaChiamataAperta" & sPostFissoVariabili & " int"
        sRitorno += " declare @SIDOperatoreModifica" & sPostFissoVariabili & " varbinary(85)"
        sRitorno += " declare @DataModifica" & sPostFissoVariabili & " datetime"
        ' varbinary(max) matches the TipoIcona column. The value assigned below is a binary
        ' literal written directly into the script text, so no file or parameter is read at run
        ' time.
        sRitorno += " declare @TipoIcona" & sPostFissoVariabili & " varbinary(max)"
        ' The cursor reads only Organizzazioni, so it can be declared before TipiChiamata exists.
        ' The insert into the new table in the same batch works because SQL Server resolves a
        ' missing table name when the statement runs.
        sRitorno += " declare CursoreOrganizzazioni" & sPostFissoVariabili & " cursor"
        ' The six selected columns are the ones the insert copies from each organization, and they
        ' appear in the order that both fetches expect.
        sRitorno += "   for select SIDOrganizzazione, ModificaAnnoRiferimentoAutomaticamente,"
        sRitorno += "         AnnoRiferimentoCorrente, UltimaChiamataAperta, SIDOperatoreModifica, DataModifica"
        sRitorno += "   from Organizzazioni" & vbCr

        ' The icon is assigned once, before the loop, and reused for every organization. TipoIcona
        ' is NOT NULL, so it must be set before the first insert.
        sRitorno += " set @TipoIcona" & sPostFissoVariabili & " = 0x424D360400000000000036000000280000001000000010000000010020000000000000000000C40E0000C40E00000000000000000000FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF949CC4FF59649DFF2E387AFF28306FFF4D5181FF8688A6FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFADB6DAFF475CABFF1C41B8FF0C3CD0FF0339E1FF0236DBFF0633BCFF082A96FF2C326DFF9A9AAFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFAFBADFFF314EB1FF1C4CDDFF0943FAFF0641F9FF4773FAFF4671F6FF0038ECFF0036E3FF052FB5FF101A65FF9A9AAFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF5169C0FF2E5AE3FF1D52FDFF1A50FDFF396AFFFF396AFFFF396AFFFF5980FAFF003BEFFF0037E4FF052FB6FF2C326DFFFFFFFFFFFFFFFFFFFFFFFFFF9FADDEFF4D70D9FF2C5FFFFF2D61FFFF2D5FFFFF396AFFFF396AFFFF396AFFFF396AFFFF033FF9FF003AEEFF0036E4FF092A96FF8688A6FFFFFFFFFFFFFFFFFF7086D0FF4B72EEFF3F6DFFFF416FFFFF3E6DFFFF396AFFFF396AFFFF396AFFFF1B52FCFF0D48FBFF003DF8FF0039EAFF0633BDFF4D5181FFFFFFFFFFFFFFFFFF4F6BC7FF5178FBFF527CFFFF557FFFFF527CFFFF396AFFFF396AFFFF396AFFFF3D6DFDFF1850FBFF0A45F9FF003BF3FF0236DDFF28306FFFFFFFFFFFFFFFFFFF516DCAFF6086FBFF658AFFFF688EFFFF668CFFFF396AFFFF396AFFFF396AFFFF396AFFFF396AFFFF1149FBFF023EF8FF0339E2FF2E387AFFFFFFFFFFFFFFFFFF738BD7FF7996F2FF789AFFFF7C9CFFFF7999FFFF8DA8FFFF396AFFFF396AFFFF396AFFFF285CFEFF174FFBFF0741F8FF0C3BD0FF59649DFFFFFFFFFFFFFFFFFFA3B3E6FF8DA2E5FF87A5FFFF8DA8FFFF88A3FFFF8DA8FFFF396AFFFF396AFFFF396AFFFF2C5FFFFF1B52FCFF0943FAFF1C41B8FF949CC4FFFFFFFFFFFFFFFFFFFFFFFFFF627ED8FF94AAF1FF99B2FFFF8DA8FFFF8DA8FFFF396AFFFF396AFFFF396AFFFF2E62FFFF1C53FDFF1C4CDCFF475CABFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFB5C2ECFF5373D8FF95ABF1FF87A5FFFF789AFFFF648BFFFF527CFFFF3F6DFFFF2D61FFFF2E5AE3FF3450B2FFADB6DAFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFB5C2ECFF6380D8FF8DA3E5FF7996F2FF6086FBFF507AFBFF4C73EEFF4D70D8FF526BC1FFAFBADFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFA3B3E6FF738BD7FF516DCAFF4F6BC7FF7086D0FF9FADDEFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF" & vbCr

        ' The cursor's select runs when the cursor is opened, not when it is declared. Creating
        ' the table between the two steps therefore does not affect which organizations are read.
        sRitorno += " create table dbo.TipiChiamata("
        sRitorno += "	 [SIDOrganizzazione] uniqueidentifier NOT NULL,"
        sRitorno += "	 [SIDTipoChiamata] uniqueidentifier NOT NULL,"
        ' nchar(10) pads 'ST' with eight trailing spaces when it is stored.
        ' DescrizioneTipoChiamata is nchar(100) and is padded the same way.
        sRitorno += "	 [CodiceTipoChiamata] nchar(10) NOT NULL,"
        sRitorno += "	 [DescrizioneTipoChiamata] nchar(100) NOT NULL,"
        ' SwDisabled and SwPublic are both NOT NULL bits. The insert below sets them to 0 and 1.
        sRitorno += "	 [SwDisabled] [bit] NOT NULL,"
        sRitorno += "	 [TipoIcona] [varbinary](max) NOT NULL,"
        sRitorno += "	 [SwPublic] [bit] NOT NULL,"
        sRitorno += "	 [ModificaAnnoRiferimentoAutomaticamente] [bit] NOT NULL,"
        sRitorno += "	 [AnnoRiferimentoCorrente] [smallint] NOT NULL,"
        ' The three numbering columns have the same names and types as the organization columns
        ' read by the cursor, so the insert can copy them one for one.
        sRitorno += "	 [UltimaChiamataAperta] [int] NOT NULL,"
        sRitorno += "	 [SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        sRitorno += "	 [DataModifica] [datetime] NOT NULL,"
        ' The creation pair has the same types as the modification pair, so the insert fills both
        ' pairs from the same two organization values.
        sRitorno += "	 [SIDOperatoreCreazione] [varbinary](85) NOT NULL,"
        sRitorno += "	 [DataCreazione] [datetime] NOT NULL"
        sRitorno += " ) ON [PRIMARY]" & vbCr
        ' With the key in place and IGNORE_DUP_KEY = OFF, if Organizzazioni held the same
        ' SIDOrganizzazione twice, the insert for the second occurrence would raise a key
        ' violation.
        sRitorno += " alter table dbo.TipiChiamata ADD CONSTRAINT"
        sRitorno += "   PK_TipiChiamata PRIMARY KEY CLUSTERED"
        sRitorno += "   ("
        sRitorno += "	   [SIDOrganizzazione] ASC,"
        sRitorno += "	   [SIDTipoChiamata] ASC"
        sRitorno += "   ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & vbCr

        sRitorno += " grant view definition on [dbo].[TipiChiamata] to [public]" & vbCr
        ' Unlike the hardware tables, this table also grants select to the call-center role.
        sRitorno += " grant select on [dbo].[TipiChiamata] to [LanleRix Supervisors], [LanleRix Operators], [LanleRix CallCenter]" & vbCr

        ' Opening the cursor runs its select over Organizzazioni. The first fetch follows right
        ' away, so @@fetch_status is set before the while test reads it.
        sRitorno += " open CursoreOrganizzazioni" & sPostFissoVariabili
        ' FETCH INTO fills the variables by position in the cursor's select list. This fetch and
        ' the one at the end of the loop must list them in the same order.
        sRitorno += " fetch next from CursoreOrganizzazioni" & sPostFissoVariabili & " into @SIDOrganizzazione" & sPostFissoVariabili & ","
        sRitorno += "   @ModificaAnnoRiferimentoAutomaticamente" & sPostFissoVariabili & ", @AnnoRiferimentoCorrente" & sPostFissoVariabili & ", @UltimaChiamataAperta" & sPostFissoVariabili & ","
        sRitorno += "   @SIDOperatoreModifica" & sPostFissoVariabili & ", @DataModifica" & sPostFissoVariabili
        ' The loop ends as soon as a fetch returns a non-zero status, which happens at the end of
        ' the rows or on a failed fetch. With no organizations the table stays empty.
        sRitorno += " while @@fetch_status = 0"
        sRitorno += "   begin"
        ' The insert names its columns, so the values must follow this list and not the table's
        ' column order. Here both orders are the same, from SIDOrganizzazione through
        ' DataCreazione.
        sRitorno += "     insert into TipiChiamata(SIDOrganizzazione, SIDTipoChiamata, CodiceTipoChiamata, DescrizioneTipoChiamata, SwDisabled,"
        sRitorno += "       TipoIcona, SwPublic, ModificaAnnoRiferimentoAutomaticamente, AnnoRiferimentoCorrente, UltimaChiamataAperta,"
        sRitorno += "       SIDOperatoreModifica, DataModifica, SIDOperatoreCreazione, DataCreazione)"
        ' The type is created enabled and public, with code 'ST'.
        sRitorno += "       values(@SIDOrganizzazione" & sPostFissoVariabili & ", '" & GUID_SISTEMA_internal.ToString & "', 'ST', 'Support Ticket', 0,"
        ' The numbering fields are copied from the organization, so numbering of this type
        ' continues where the organization's left off.
        sRitorno += "       @TipoIcona" & sPostFissoVariabili & ", 1, @ModificaAnnoRiferimentoAutomaticamente" & sPostFissoVariabili & ", @AnnoRiferimentoCorrente" & sPostFissoVariabili & ", @UltimaChiamataAperta" & sPostFissoVariabili & ","
        ' The creation operator and date repeat the organization's last modification.
        sRitorno += "       @SIDOperatoreModifica" & sPostFissoVariabili & ", @DataModifica" & sPostFissoVariabili & ", @SIDOperatoreModifica" & sPostFissoVariabili & ", @DataModifica" & sPostFissoVariabili & ")"
        ' The fetch at the end of the loop advances to the next organization. Without it
        ' @@fetch_status would never change and the loop would not end.
        sRitorno += "     fetch next from CursoreOrganizzazioni" & sPostFissoVariabili & " into @SIDOrganizzazione" & sPostFissoVariabili & ","
        sRitorno += "       @ModificaAnnoRiferimentoAutomaticamente" & sPostFissoVariabili & ", @AnnoRiferimentoCorrente" & sPostFissoVariabili & ", @UltimaChiamataAperta" & sPostFissoVariabili & ","
        sRitorno += "       @SIDOperatoreModifica" & sPostFissoVariabili & ", @DataModifica" & sPostFissoVariabili
        sRitorno += "   end"
        ' Close releases the cursor's rows, and deallocate then removes the cursor and frees its
        ' name. T-SQL requires this order.
        sRitorno += " close CursoreOrganizzazioni" & sPostFissoVariabili
        sRitorno += " deallocate CursoreOrganizzazioni" & sPostFissoVariabili

        ScriptIniziale_35SP0_CreazioneEPopolazioneTabellaTipiChiamata = sRitorno

    End Function

    ''' <summary>
    ''' Creates TipiChiamataTipiProblemaAutorizzati and writes one row per organization. Each row
    ''' pairs the GUID_SISTEMA_internal call type with GUID_NULLO_internal at all three problem
    ''' levels. The key spans all five identifiers, so the same combination cannot appear twice for
    ''' an organization.
    ''' </summary>
    Public Function ScriptIniziale_35SP0_CreazioneEPopolazioneTabellaTipiChiamataTipiProblemaAutorizzati() As String
        ' Follows the same layout as the TipiChiamata script: declarations, table, key, grants,
        ' then one insert per organization.
        Dim sRitorno As String = ""
        ' The suffix keeps @SIDOrganizzazione and CursoreOrganizzazioni apart from the variables
        ' and cursor of the same base names that the TipiChiamata script declares.
        Dim sPostFissoVariabili As String = "_CreazioneEPopolazioneTabellaTipiChiamataTipiProblemaAutorizzati"

        sRitorno += " declare @SIDOrganizzazione" & sPostFissoVariabili & " uniqueidentifier"
        ' Only the organization and its last modification are read. Every other column of the new
        ' row is a constant.
        sRitorno += " declare @SIDOperatoreModifica" & sPostFissoVariabili & " varbinary(85)"
        sRitorno += " declare @DataModifica" & sPostFissoVariabili & " datetime"
        sRitorno += " declare CursoreOrganizzazioni" & sPostFissoVariabili & " cursor"
        sRitorno += "   for select SIDOrganizzazione, SIDOperatoreModifica, DataModifica"
        sRitorno += "   from Organizzazioni" & vbCr

        ' All five identifier columns are NOT NULL, so even a row with no real problem levels has
        ' to fill them. The loop below uses GUID_NULLO_internal for that.
        sRitorno += " create table dbo.TipiChiamataTipiProblemaAutorizzati("
        sRitorno += "	 [SIDOrganizzazione] uniqueidentifier NOT NULL,"
        sRitorno += "	 [SIDTipoChiamata] uniqueidentifier NOT NULL,"
        ' The three problem levels are separate columns, so one combination of levels is stored as
        ' one row, not as three.
        sRitorno += "	 [SIDTipoProblema1] uniqueidentifier NOT NULL,"
        sRitorno += "	 [SIDTipoProblema2] uniqueidentifier NOT NULL,"
        sRitorno += "	 [SIDTipoProblema3] uniqueidentifier NOT NULL,"
        sRitorno += "	 [SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        sRitorno += "	 [DataModifica] [datetime] NOT NULL"
        sRitorno += " ) ON [PRIMARY]" & vbCr
        sRitorno += " alter table dbo.TipiChiamataTipiProblemaAutorizzati ADD CONSTRAINT"
        ' The table has no other unique constraint. Two rows that differ in only one problem level
        ' are both allowed.
        sRitorno += "   PK_TipiChiamataTipiProblemaAutorizzati PRIMARY KEY CLUSTERED"
        sRitorno += "   ("
        sRitorno += "	   [SIDOrganizzazione] ASC,"
        sRitorno += "	   [SIDTipoChiamata] ASC,"
        sRitorno += "	   [SIDTipoProblema1] ASC,"
        sRitorno += "	   [SIDTipoProblema2] ASC,"
        sRitorno += "	   [SIDTipoProblema3] ASC"
        sRitorno += "   ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & vbCr

        sRitorno += " grant view definition on [dbo].[TipiChiamataTipiProblemaAutorizzati] to [public]" & vbCr
        ' Select goes to the same three roles as on TipiChiamata.
        sRitorno += " grant select on [dbo].[TipiChiamataTipiProblemaAutorizzati] to [LanleRix Supervisors], [LanleRix Operators], [LanleRix CallCenter]" & vbCr

        sRitorno += " open CursoreOrganizzazioni" & sPostFissoVariabili
        ' FETCH INTO is positional. The three variables follow the cursor's select list, and the
        ' loop's fetch repeats the same order.
        sRitorno += " fetch next from CursoreOrganizzazioni" & sPostFissoVariabili & " into @SIDOrganizzazione" & sPostFissoVariabili
        sRitorno += ", @SIDOperatoreModifica" & sPostFissoVariabili & ", @DataModifica" & sPostFissoVariabili
        ' Each pass writes one row for the fetched organization. As long as no insert fails, the
        ' table ends with as many rows as the cursor returned.
        sRitorno += " while @@fetch_status = 0"
        sRitorno += "   begin"
        sRitorno += "     insert into TipiChiamataTipiProblemaAutorizzati(SIDOrganizzazione, SIDTipoChiamata,"
        sRitorno += "       SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDOperatoreModifica, DataModifica)"
        ' The call type is GUID_SISTEMA_internal, the same SID the TipiChiamata script gives each
        ' organization's only call type. Each row here therefore pairs with that organization's
        ' row there, though no foreign key checks it.
        sRitorno += "       values(@SIDOrganizzazione" & sPostFissoVariabili & ", '" & GUID_SISTEMA_internal.ToString & "',"
        ' All three problem levels get GUID_NULLO_internal as quoted text, which is converted to
        ' uniqueidentifier on insert.
        sRitorno += "       '" & GUID_NULLO_internal.ToString & "', '" & GUID_NULLO_internal.ToString & "', '" & GUID_NULLO_internal.ToString & "',"
        ' The modifier and the date are copied from the organization, not taken from the session
        ' running the upgrade.
        sRitorno += "       @SIDOperatoreModifica" & sPostFissoVariabili & ", @DataModifica" & sPostFissoVariabili & ")"
        sRitorno += "     fetch next from CursoreOrganizzazioni" & sPostFissoVariabili & " into @SIDOrganizzazione" & sPostFissoVariabili
        sRitorno += ", @SIDOperatoreModifica" & sPostFissoVariabili & ", @DataModifica" & sPostFissoVariabili
        sRitorno += "   end"
        sRitorno += " close CursoreOrganizzazioni" & sPostFissoVariabili
        sRitorno += " deallocate CursoreOrganizzazioni" & sPostFissoVariabili

        Return sRitorno

    End Function

    ''' <summary>
    ''' Replaces a null SIDRiparazione with GUID_NULLO_internal. Rows that already hold a value are
    ''' untouched, so running the script again changes nothing.
    ''' </summary>
    Public Function ScriptIniziale_35SP0_CopiaGUIDNulloSeSIDRiparazioneNullo() As String
        ' Builds a single update with no variables and no cursor.
        Dim sRitorno As String = ""

        sRitorno += " update StoricoChiamate"
        ' The GUID is written into the text as a quoted string. T-SQL converts it to the column's
        ' type when the update runs.
        sRitorno += "   set SIDRiparazione = '" & GUID_NULLO_internal.ToString & "'"
        ' Only null values match. A column holding any GUID, including GUID_NULLO_internal itself,
        ' is left as it is.
        sRitorno += " where SIDRiparazione is null" & vbCr

        Return sRitorno

    End Function

    ''' <summary>
    ''' Copies each ticket's suspension notes into StoricoChiamateWorkLog as a work-info entry. Only
    ''' tickets with a suspension date and non-blank notes get one. RiattivaChiamateChiuseSospese
    ''' nulls DataSospensione and NoteSospensione on closed tickets, so if that script ran first,
    ''' the notes of those tickets would never reach the work log.
    ''' </summary>
    Public Function ScriptIniziale_35SP0_TrasformaNoteSospensioneInWorkInfo() As String
        ' Walks every ticket, tests each one, and inserts at most one work-log row per ticket.
        ' StoricoChiamate itself is not changed.
        Dim sRitorno As String = ""
        Dim sPostFissoVariabili As String = "_TrasformaNoteSospensioneInWorkInfo"

        ' The six variables receive the cursor's six columns in order. The notes variable is
        ' nvarchar(max), so notes of any length fit.
        sRitorno += " declare @SIDOrganizzazioneCorrente" & sPostFissoVariabili & " uniqueidentifier"
        sRitorno += " declare @AnnoRiferimentoCorrente" & sPostFissoVariabili & " smallint"
        sRitorno += " declare @NumeroChiamataCorrente" & sPostFissoVariabili & " int"
        sRitorno += " declare @SIDOperatoreSospensioneCorrente" & sPostFissoVariabili & " varbinary(85)"
        sRitorno += " declare @DataSospensioneCorrente" & sPostFissoVariabili & " datetime"
        sRitorno += " declare @NoteSospensioneCorrente" & sPostFissoVariabili & " nvarchar(max)"
        ' The cursor reads every ticket. Filtering on the date and the notes is done inside the
        ' loop.
        sRitorno += " declare CursoreStoricoChiamate" & sPostFissoVariabili & " cursor"
        ' With no filter, the cursor also visits tickets that were never suspended. Each costs one
        ' fetch and then fails the date test.
        sRitorno += "   for select SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
        sRitorno += "         SIDOperatoreSospensione, DataSospensione, NoteSospensione"
        sRitorno += "   from StoricoChiamate"
        sRitorno += " open CursoreStoricoChiamate" & sPostFissoVariabili
        sRitorno += " fetch next from CursoreStoricoChiamate" & sPostFissoVariabili
        sRitorno += " into @SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", @AnnoRiferimentoCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @NumeroChiamataCorrente" & sPostFissoVariabili & ", @SIDOperatoreSospensioneCorrente" & sPostFissoVariabili & ", @DataSospensioneCorrente" & sPostFissoVariabili & ", @NoteSospensioneCorrente" & sPostFissoVariabili
        ' The loop body is two nested ifs followed by the fetch, so the fetch runs for every
        ' ticket whether or not a row was written.
        sRitorno += " while @@fetch_status = 0"
        sRitorno += "   begin"
        ' The suspension date is tested before the notes are looked at. A ticket with notes but no
        ' date writes nothing.
        sRitorno += "     if @DataSospensioneCorrente" & sPostFissoVariabili & " is not null"
        sRitorno += "       begin"
        ' ltrim(rtrim()) of null is compared as unknown, so null notes are skipped along with
        ' empty and all-space notes.
        sRitorno += "         if ltrim(rtrim(@NoteSospensioneCorrente" & sPostFissoVariabili & ")) <> ''"
        sRitorno += "           begin"
        ' The insert names ten columns. DataCreazione takes the suspension date, so the entry is
        ' dated when the ticket was suspended, not when the upgrade ran.
        sRitorno += "             insert into StoricoChiamateWorkLog(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, DataCreazione,"
        sRitorno += "               SIDGruppoSupporto, SIDOperatore, SIDTipoWorkInfo, TestoWorkInfo, SIDOperatoreModifica, DataModifica)"
        ' The entry is dated at the suspension time, and that date is also used for DataModifica.
        ' The suspending operator is recorded as both author and modifier.
        sRitorno += "               values(@SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", @AnnoRiferimentoCorrente" & sPostFissoVariabili & ", @NumeroChiamataCorrente" & sPostFissoVariabili & ", @DataSospensioneCorrente" & sPostFissoVariabili & ","
        ' The support group and the work-info type are both set to GUID_NULLO_internal.
        sRitorno += "               '" & GUID_NULLO_internal.ToString & "', @SIDOperatoreSospensioneCorrente" & sPostFissoVariabili & ", '" & GUID_NULLO_internal.ToString & "', @NoteSospensioneCorrente" & sPostFissoVariabili & ","
        sRitorno += "               @SIDOperatoreSospensioneCorrente" & sPostFissoVariabili & ", @DataSospensioneCorrente" & sPostFissoVariabili & ")"
        sRitorno += "           end"
        sRitorno += "       end"
        ' The closing fetch repeats the first one, with the same six variables in the same order.
        sRitorno += "     fetch next from CursoreStoricoChiamate" & sPostFissoVariabili
        sRitorno += " into @SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", @AnnoRiferimentoCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @NumeroChiamataCorrente" & sPostFissoVariabili & ", @SIDOperatoreSospensioneCorrente" & sPostFissoVariabili & ", @DataSospensioneCorrente" & sPostFissoVariabili & ", @NoteSospensioneCorrente" & sPostFissoVariabili
        sRitorno += "   end"
        sRitorno += " close CursoreStoricoChiamate" & sPostFissoVariabili
        sRitorno += " deallocate CursoreStoricoChiamate" & sPostFissoVariabili

        Return sRitorno

    End Function

    ''' <summary>
    ''' Renames the old table and its two columns, then grants rights on the new name. sp_rename
    ''' changes only the object itself: procedures and views whose text still names TipiGuasto,
    ''' SIDGuasto or DescrizioneGuasto keep that text. The matching ticket column is renamed by
    ''' RinominaColonneInStoricoChiamate.
    ''' </summary>
    Public Function ScriptIniziale_35SP0_RinominaTipiGuastoInTipiProblema1() As String
        Dim sRitorno As String = ""

        ' Both column renames name the table by its old name, so they must run before the table
        ' itself is renamed on the next lines. Once the table is renamed, 'dbo.TipiGuasto.…' no
        ' longer resolves and sp_rename fails.
        sRitorno += " EXECUTE sp_rename 'dbo.TipiGuasto.SIDGuasto', 'SIDTipoProblema1', 'COLUMN' " & vbCr
        sRitorno += " EXECUTE sp_rename 'dbo.TipiGuasto.DescrizioneGuasto', 'DescrizioneTipoProblema1', 'COLUMN' " & vbCr
        ' The new name is passed without a schema. sp_rename takes the new name literally, so
        ' passing 'dbo.TipiProblema1' would create a table whose name itself contains 'dbo.'.
        sRitorno += " EXECUTE sp_rename 'dbo.TipiGuasto', 'TipiProblema1', 'OBJECT' " & vbCr
        ' The rights are granted on the new name, after the renames. The role names come from the
        ' module's constants.
        sRitorno += "grant view definition on [dbo].[TipiProblema1] to [" & UtentiPublic & "]" & vbCr
        ' Five roles get select through their constants. This statement ends the text with no
        ' vbCr, and the next script joined after it starts with its own leading space.
        sRitorno += "grant select on [dbo].[TipiProblema1] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & TeamLeadersLanleRix & "], [" & CallCenterLanleRix & "], [" & ConnettoriLanleRix & "]"

        Return sRitorno

    End Function

    ''' <summary>
    ''' Deletes the TipiRiparazione row keyed by GUID_SISTEMA_internal. It uses the old table and
    ''' column names, so it has to run before RinominaTipiRiparazioneInTipiSoluzione1.
    ''' </summary>
    Public Function ScriptIniziale_35SP0_EliminaTipoRiparazioneNonDefinito() As String
        Dim sRitorno As String = ""

        ' If no row has that SID, the delete removes nothing and raises no error. Once
        ' TipiRiparazione has been renamed, the table name no longer resolves and the statement
        ' fails.
        sRitorno += " delete from TipiRiparazione where SIDRiparazione = '" & GUID_SISTEMA_internal.ToString & "'" & vbCr

        Return sRitorno

    End Function

    ''' <summary>
    ''' Does for the repair types what RinominaTipiGuastoInTipiProblema1 does for TipiGuasto: two
    ''' column renames, the table rename, then grants on the new name. Procedure text that still
    ''' mentions TipiRiparazione or its old columns is not touched by sp_rename.
    ''' </summary>
    Public Function ScriptIniziale_35SP0_RinominaTipiRiparazioneInTipiSoluzione1() As String
        Dim sRitorno As String = ""

        ' As with TipiGuasto, the columns are renamed while the table still has its old name. The
        ' table rename comes last.
        sRitorno += " EXECUTE sp_rename 'dbo.TipiRiparazione.SIDRiparazione', 'SIDTipoSoluzione1', 'COLUMN' " & vbCr
        ' The second column rename also names the table by its old name, so it too has to run
        ' before the table rename.
        sRitorno += " EXECUTE sp_rename 'dbo.TipiRiparazione.DescrizioneRiparazione', 'DescrizioneTipoSoluzione1', 'COLUMN' " & vbCr
        ' As with TipiGuasto, the new table name is given without the dbo prefix.
        sRitorno += " EXECUTE sp_rename 'dbo.TipiRiparazione', 'TipiSoluzione1', 'OBJECT' " & vbCr

        sRitorno += "grant view definition on [dbo].[TipiSoluzione1] to [" & UtentiPublic & "]" & vbCr
        ' The same five role constants as in the TipiProblema1 grant, so the two renamed tables
        ' end up with the same readers.
        sRitorno += "grant select on [dbo].[TipiSoluzione1] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & TeamLeadersLanleRix & "], [" & CallCenterLanleRix & "], [" & ConnettoriLanleRix & "]"

        Return sRitorno

    End Function

    ''' <summary>
    ''' Reactivates every ticket that is both closed and still suspended. For each one it writes a
    ''' change-log entry dated at the closure and attributed to the closing operator, then clears
    ''' the suspension fields. Three cases are handled separately: the last numbered period is still
    ''' open; the last period is missing or already has a reactivation date; or the ticket has no
    ''' numbered period at all.
    ''' </summary>
    Public Function ScriptIniziale_35SP0_RiattivaChiamateChiuseSospese() As String
        Dim scriptRitorno As String = ""
        Dim sPostFissoVariabili As String = "_RiattivaChiamateChiuseSospese"

        ' The first eleven variables receive the cursor's eleven columns in select-list order. The
        ' two Trovato variables are filled by the period lookup inside the loop.
        scriptRitorno += " declare @SIDOrganizzazioneCorrente" & sPostFissoVariabili & " uniqueidentifier"
        scriptRitorno += " declare @AnnoRiferimentoCorrente" & sPostFissoVariabili & " smallint"
        scriptRitorno += " declare @NumeroChiamataCorrente" & sPostFissoVariabili & " int"
        scriptRitorno += " declare @DataSospensioneCorrente" & sPostFissoVariabili & " datetime"
        scriptRitorno += " declare @SIDSospensioneCorrente" & sPostFissoVariabili & " uniqueidentifier"
        scriptRitorno += " declare @SIDOperatoreSospensioneCorrente" & sPostFissoVariabili & " varbinary(85)"
        scriptRitorno += " declare @NoteSospensioneCorrenti" & sPostFissoVariabili & " nvarchar(max)"
        scriptRitorno += " declare @DataChiusuraCorrente" & sPostFissoVariabili & " datetime"
        scriptRitorno += " declare @SIDOperatoreChiusuraCorrente" & sPostFissoVariabili & " varbinary(85)"
        scriptRitorno += " declare @UltimoProgressivoSospensioneCorrente" & sPostFissoVariabili & " int"
        scriptRitorno += " declare @UltimoProgressivoModificaCorrente" & sPostFissoVariabili & " int"

        scriptRitorno += " declare @SIDOrganizzazioneTrovato" & sPostFissoVariabili & " uniqueidentifier"
        ' Holds the reactivation date of the ticket's last numbered period, or the sentinel date
        ' when the lookup matched nothing.
        scriptRitorno += " declare @DataRiattivazioneTrovato" & sPostFissoVariabili & " datetime"
        scriptRitorno += " declare CursoreStoricoChiamate" & sPostFissoVariabili & " cursor"
        scriptRitorno += "   for select SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
        scriptRitorno += "     DataSospensione, SIDSospensione, SIDOperatoreSospensione, NoteSospensione,"
        scriptRitorno += "     DataChiusura, SIDOperatoreChiusura,"
        ' UltimoProgressivoSospensione picks which period row the lookup reads.
        ' UltimoProgressivoModifica is the base for the change number written in every branch.
        scriptRitorno += "     UltimoProgressivoSospensione, UltimoProgressivoModifica"
        scriptRitorno += "   from StoricoChiamate"
        ' Only tickets with both a closure date and a suspension date are visited. The loop nulls
        ' DataSospensione on each ticket it handles, so a second run finds none of them again.
        scriptRitorno += "   where DataChiusura is not null"
        scriptRitorno += "     and DataSospensione is not null"
        scriptRitorno += " open CursoreStoricoChiamate" & sPostFissoVariabili
        scriptRitorno += " fetch next from CursoreStoricoChiamate" & sPostFissoVariabili
        scriptRitorno += "   into @SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", @AnnoRiferimentoCorrente" & sPostFissoVariabili & ", @NumeroChiamataCorrente" & sPostFissoVariabili & ","
        scriptRitorno += "   @DataSospensioneCorrente" & sPostFissoVariabili & ", @SIDSospensioneCorrente" & sPostFissoVariabili & ", @SIDOperatoreSospensioneCorrente" & sPostFissoVariabili & ", @NoteSospensioneCorrenti" & sPostFissoVariabili & ","
        scriptRitorno += "   @DataChiusuraCorrente" & sPostFissoVariabili & ", @SIDOperatoreChiusuraCorrente" & sPostFissoVariabili & ","
        scriptRitorno += "   @UltimoProgressivoSospensioneCorrente" & sPostFissoVariabili & ", @UltimoProgressivoModificaCorrente" & sPostFissoVariabili
        ' Each pass handles one ticket completely before the next fetch: log rows, the ticket
        ' update and, depending on the branch, a period update or a period insert.
        scriptRitorno += " while @@FETCH_STATUS = 0"
        scriptRitorno += "   begin"
        ' A SELECT that assigns variables leaves them unchanged when no row matches, so both are
        ' reset on every pass. Without the reset, the values found for the previous ticket would
        ' carry over to this one.
        scriptRitorno += "     set @SIDOrganizzazioneTrovato" & sPostFissoVariabili & " = '00000000-0000-0000-0000-000000000000'"
        ' The sentinel is not null. After the lookup, a null DataRiattivazione therefore means the
        ' last period was found and is still open. Any other value means either no row matched or
        ' the row already has a reactivation date. Day and month are both 01, so the literal
        ' parses the same under any DATEFORMAT. The year 1800 is inside the datetime range, which
        ' starts in 1753.
        scriptRitorno += "     set @DataRiattivazioneTrovato" & sPostFissoVariabili & " = '01/01/1800'"
        ' The select reads the period whose number equals the ticket's
        ' UltimoProgressivoSospensione. When no row matches, both variables keep the values set
        ' just above.
        scriptRitorno += "     select @SIDOrganizzazioneTrovato" & sPostFissoVariabili & " = SIDOrganizzazione,"
        scriptRitorno += "       @DataRiattivazioneTrovato" & sPostFissoVariabili & " = DataRiattivazione"
        scriptRitorno += "       from StoricoChiamatePeriodiSospensione"
        scriptRitorno += "       where SIDOrganizzazione = @SIDOrganizzazioneCorrente" & sPostFissoVariabili
        scriptRitorno += "         and AnnoRiferimento = @AnnoRiferimentoCorrente" & sPostFissoVariabili & " "
        scriptRitorno += "         and NumeroChiamata = @NumeroChiamataCorrente" & sPostFissoVariabili & " "
        ' Example: a ticket with UltimoProgressivoSospensione 3 is checked only against period 3.
        ' Periods 1 and 2 are never read, even if one of them is still open.
        scriptRitorno += "         and ProgressivoSospensione = @UltimoProgressivoSospensioneCorrente" & sPostFissoVariabili & " "
        ' Zero means the ticket has no numbered suspension period. That case goes to the outer
        ' else, which records the whole suspension as period 1.
        scriptRitorno += "     if @UltimoProgressivoSospensioneCorrente" & sPostFissoVariabili & " <> 0"
        scriptRitorno += "       begin"
        ' Only an open last period is closed by this branch. The else branch below writes the same
        ' log rows and clears the same fields, but leaves the period rows as they are.
        scriptRitorno += "         if @DataRiattivazioneTrovato" & sPostFissoVariabili & " is null"
        scriptRitorno += "           begin"
        ' The change header is dated at the closure and credited to the closing operator, not to
        ' the upgrade session, so the log shows the reactivation happening when the ticket was
        ' closed.
        scriptRitorno += "             insert into StoricoChiamateLogModifiche(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
        scriptRitorno += "               ProgressivoModifica, DataModifica, SIDOperatoreModifica)"
        scriptRitorno += "               values(@SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", @AnnoRiferimentoCorrente" & sPostFissoVariabili & ", @NumeroChiamataCorrente" & sPostFissoVariabili & ","
        ' The log entry takes the ticket's last change number plus one: if
        ' UltimoProgressivoModifica is 7, this entry is 8. The update further down raises
        ' UltimoProgressivoModifica to 8, so the next change gets 9. The value rows below reuse
        ' the same +1 number to attach to this entry. All three places must stay in step, or the
        ' value rows point at no entry or the next change reuses a number.
        scriptRitorno += "               @UltimoProgressivoModificaCorrente" & sPostFissoVariabili & " + 1, @DataChiusuraCorrente" & sPostFissoVariabili & ", @SIDOperatoreChiusuraCorrente" & sPostFissoVariabili & ")"
        ' Every value row written in this pass repeats the header's organization, year, number and
        ' change number. The suspension row and the notes row of one reactivation therefore attach
        ' to the same change.
        scriptRitorno += "             insert into StoricoChiamateLogModificheValori(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
        scriptRitorno += "               ProgressivoModifica, CodiceCampoModificato,"
        scriptRitorno += "               ValoreSIDVecchio, ValoreSIDNuovo,"
        scriptRitorno += "               ValoreStringaVecchio, ValoreStringaNuovo)"
        scriptRitorno += "               values(@SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", @AnnoRiferimentoCorrente" & sPostFissoVariabili & ", @NumeroChiamataCorrente" & sPostFissoVariabili & ","
        ' The old string value is the suspension SID and the new one is GUID_NULLO_internal. Both
        ' SID value columns get a 0x0 placeholder.
        scriptRitorno += "               @UltimoProgressivoModificaCorrente" & sPostFissoVariabili & " + 1, " & TipoCampoModificatoInternal.SospensioneSegnalazioneCliente & ","
        scriptRitorno += "               0x0, 0x0,"
        ' The suspension SID is stored as the old value in ValoreStringaVecchio, a string column,
        ' so it is converted to its text form on insert.
        scriptRitorno += "               @SIDSospensioneCorrente" & sPostFissoVariabili & ", '" & GUID_NULLO_internal.ToString & "')"
        ' ltrim(rtrim()) of a null value compares as unknown, so null notes and all-blank notes
        ' both skip the notes row. Only non-blank notes are logged, with an empty new value.
        scriptRitorno += "             if ltrim(rtrim(@NoteSospensioneCorrenti" & sPostFissoVariabili & ")) <> ''"
        scriptRitorno += "               begin"
        scriptRitorno += "                 insert into StoricoChiamateLogModificheValori(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
        scriptRitorno += "                   ProgressivoModifica, CodiceCampoModificato,"
        scriptRitorno += "                   ValoreSIDVecchio, ValoreSIDNuovo,"
        scriptRitorno += "                   ValoreStringaVecchio, ValoreStringaNuovo)"
        scriptRitorno += "                   values(@SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", @AnnoRiferimentoCorrente" & sPostFissoVariabili & ", @NumeroChiamataCorrente" & sPostFissoVariabili & ","
        ' The notes row uses the same change number as the suspension row. The two differ only in
        ' CodiceCampoModificato, which comes from TipoCampoModificatoInternal.
        scriptRitorno += "                   @UltimoProgressivoModificaCorrente" & sPostFissoVariabili & " + 1, " & TipoCampoModificatoInternal.NoteSospensioneSegnalazioneCliente & ","
        scriptRitorno += "                   0x0, 0x0,"
        scriptRitorno += "                   @NoteSospensioneCorrenti" & sPostFissoVariabili & ", '')"
        scriptRitorno += "               end"
        ' Nulling these four fields is what takes the ticket out of suspension. The counter
        ' increase matches the log entry number written above.
        scriptRitorno += "             update StoricoChiamate"
        scriptRitorno += "               set SIDSospensione = null,"
        scriptRitorno += "                 DataSospensione = null,"
        scriptRitorno += "                 SIDOperatoreSospensione = null,"
        scriptRitorno += "                 NoteSospensione = null,"
        ' The column is increased from its stored value. In this pass that value still equals the
        ' one fetched into the cursor variable, so the stored counter and the +1 in the log rows
        ' give the same number.
        scriptRitorno += "                 UltimoProgressivoModifica = UltimoProgressivoModifica + 1"
        ' The ticket is found by organization, year and number, the same three values that
        ' identify it in every table this script writes.
        scriptRitorno += "               where SIDOrganizzazione = @SIDOrganizzazioneCorrente" & sPostFissoVariabili
        scriptRitorno += "                 and AnnoRiferimento = @AnnoRiferimentoCorrente" & sPostFissoVariabili
        scriptRitorno += "                 and NumeroChiamata = @NumeroChiamataCorrente" & sPostFissoVariabili
        ' This update runs after the ticket update. The two touch different tables, so their order
        ' does not change the result.
        scriptRitorno += "             update StoricoChiamatePeriodiSospensione"
        ' The reactivation is set to the closure date and the closing operator, so the suspension
        ' ends no later than the ticket's closure.
        scriptRitorno += "               set DataRiattivazione = @DataChiusuraCorrente" & sPostFissoVariabili & ","
        scriptRitorno += "               SIDOperatoreRiattivazione = @SIDOperatoreChiusuraCorrente" & sPostFissoVariabili
        scriptRitorno += "               where SIDOrganizzazione = @SIDOrganizzazioneCorrente" & sPostFissoVariabili
        scriptRitorno += "                 and AnnoRiferimento = @AnnoRiferimentoCorrente" & sPostFissoVariabili
        scriptRitorno += "                 and NumeroChiamata = @NumeroChiamataCorrente" & sPostFissoVariabili
        ' Only the period found by the lookup is changed, and in this branch it is the one whose
        ' DataRiattivazione was null.
        scriptRitorno += "                 and ProgressivoSospensione = @UltimoProgressivoSospensioneCorrente" & sPostFissoVariabili
        scriptRitorno += "           end"
        ' Reached in two cases. Example with UltimoProgressivoSospensione 2: if period 2 exists
        ' and has a reactivation date, the variable holds that date; if period 2 is missing, it
        ' keeps the 1800 sentinel. Either way no period row is updated or inserted, and the
        ' ticket's UltimoProgressivoSospensione stays 2.
        scriptRitorno += "         else"
        scriptRitorno += "           begin"
        scriptRitorno += "             insert into StoricoChiamateLogModifiche(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
        scriptRitorno += "               ProgressivoModifica, DataModifica, SIDOperatoreModifica)"
        scriptRitorno += "               values(@SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", @AnnoRiferimentoCorrente" & sPostFissoVariabili & ", @NumeroChiamataCorrente" & sPostFissoVariabili & ","
        ' Same change number, the fetched UltimoProgressivoModifica plus one, as in the first
        ' branch.
        scriptRitorno += "               @UltimoProgressivoModificaCorrente" & sPostFissoVariabili & " + 1, @DataChiusuraCorrente" & sPostFissoVariabili & ", @SIDOperatoreChiusuraCorrente" & sPostFissoVariabili & ")"
        scriptRitorno += "             insert into StoricoChiamateLogModificheValori(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
        scriptRitorno += "               ProgressivoModifica, CodiceCampoModificato,"
        scriptRitorno += "               ValoreSIDVecchio, ValoreSIDNuovo,"
        scriptRitorno += "               ValoreStringaVecchio, ValoreStringaNuovo)"
        scriptRitorno += "               values(@SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", @AnnoRiferimentoCorrente" & sPostFissoVariabili & ", @NumeroChiamataCorrente" & sPostFissoVariabili & ","
        scriptRitorno += "               @UltimoProgressivoModificaCorrente" & sPostFissoVariabili & " + 1, " & TipoCampoModificatoInternal.SospensioneSegnalazioneCliente & ","
        scriptRitorno += "               0x0, 0x0,"
        scriptRitorno += "               @SIDSospensioneCorrente" & sPostFissoVariabili & ", '" & GUID_NULLO_internal.ToString & "')"
        scriptRitorno += "             if ltrim(rtrim(@NoteSospensioneCorrenti" & sPostFissoVariabili & ")) <> ''"
        scriptRitorno += "               begin"
        scriptRitorno += "                 insert into StoricoChiamateLogModificheValori(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
        scriptRitorno += "                   ProgressivoModifica, CodiceCampoModificato,"
        scriptRitorno += "                   ValoreSIDVecchio, ValoreSIDNuovo,"
        scriptRitorno += "                   ValoreStringaVecchio, ValoreStringaNuovo)"
        scriptRitorno += "                   values(@SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", @AnnoRiferimentoCorrente" & sPostFissoVariabili & ", @NumeroChiamataCorrente" & sPostFissoVariabili & ","
        scriptRitorno += "                   @UltimoProgressivoModificaCorrente" & sPostFissoVariabili & " + 1, " & TipoCampoModificatoInternal.NoteSospensioneSegnalazioneCliente & ","
        scriptRitorno += "                   0x0, 0x0,"
        scriptRitorno += "                   @NoteSospensioneCorrenti" & sPostFissoVariabili & ", '')"
        scriptRitorno += "               end"
        ' Clears the same four fields and makes the same increment as the first branch. The only
        ' difference is that no period row changes.
        scriptRitorno += "             update StoricoChiamate"
        scriptRitorno += "               set SIDSospensione = null,"
        scriptRitorno += "                 Datasospensione = null,"
        scriptRitorno += "                 SIDOperatoreSospensione = null,"
        scriptRitorno += "                 NoteSospensione = null,"
        scriptRitorno += "                 UltimoProgressivoModifica = UltimoProgressivoModifica + 1"
        scriptRitorno += "               where SIDOrganizzazione = @SIDOrganizzazioneCorrente" & sPostFissoVariabili
        scriptRitorno += "                 and AnnoRiferimento = @AnnoRiferimentoCorrente" & sPostFissoVariabili
        scriptRitorno += "                 and NumeroChiamata = @NumeroChiamataCorrente" & sPostFissoVariabili
        scriptRitorno += "           end"
        scriptRitorno += "       end"
        ' No numbered period exists yet, so besides the log rows a period 1 is created covering
        ' the suspension up to the closure.
        scriptRitorno += "     else"
        scriptRitorno += "       begin"
        scriptRitorno += "         insert into StoricoChiamateLogModifiche(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
        scriptRitorno += "           ProgressivoModifica, DataModifica, SIDOperatoreModifica)"
        scriptRitorno += "           values(@SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", @AnnoRiferimentoCorrente" & sPostFissoVariabili & ", @NumeroChiamataCorrente" & sPostFissoVariabili & ","
        ' Even with no numbered period, the change number is still the fetched
        ' UltimoProgressivoModifica plus one.
        scriptRitorno += "           @UltimoProgressivoModificaCorrente" & sPostFissoVariabili & " + 1, @DataChiusuraCorrente" & sPostFissoVariabili & ", @SIDOperatoreChiusuraCorrente" & sPostFissoVariabili & ")"
        scriptRitorno += "         insert into StoricoChiamateLogModificheValori(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
        scriptRitorno += "           ProgressivoModifica, CodiceCampoModificato,"
        scriptRitorno += "           ValoreSIDVecchio, ValoreSIDNuovo,"
        scriptRitorno += "           ValoreStringaVecchio, ValoreStringaNuovo)"
        scriptRitorno += "           values(@SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", @AnnoRiferimentoCorrente" & sPostFissoVariabili & ", @NumeroChiamataCorrente" & sPostFissoVariabili & ","
        scriptRitorno += "           @UltimoProgressivoModificaCorrente" & sPostFissoVariabili & " + 1, " & TipoCampoModificatoInternal.SospensioneSegnalazioneCliente & ","
        scriptRitorno += "           0x0, 0x0,"
        scriptRitorno += "           @SIDSospensioneCorrente" & sPostFissoVariabili & ", '" & GUID_NULLO_internal.ToString & "')"
        scriptRitorno += "         if ltrim(rtrim(@NoteSospensioneCorrenti" & sPostFissoVariabili & ")) <> ''"
        scriptRitorno += "           begin"
        scriptRitorno += "             insert into StoricoChiamateLogModificheValori(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
        scriptRitorno += "               ProgressivoModifica, CodiceCampoModificato,"
        scriptRitorno += "               ValoreSIDVecchio, ValoreSIDNuovo,"
        scriptRitorno += "               ValoreStringaVecchio, ValoreStringaNuovo)"
        scriptRitorno += "               values(@SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", @AnnoRiferimentoCorrente" & sPostFissoVariabili & ", @NumeroChiamataCorrente" & sPostFissoVariabili & ","
        scriptRitorno += "               @UltimoProgressivoModificaCorrente" & sPostFissoVariabili & " + 1, " & TipoCampoModificatoInternal.NoteSospensioneSegnalazioneCliente & ","
        scriptRitorno += "               0x0, 0x0,"
        scriptRitorno += "               @NoteSospensioneCorrenti" & sPostFissoVariabili & ", '')"
        scriptRitorno += "           end"
        scriptRitorno += "         update StoricoChiamate "
        scriptRitorno += "           set SIDSospensione = null,"
        scriptRitorno += "             DataSospensione = null,"
        scriptRitorno += "             SIDOperatoreSospensione = null,"
        scriptRitorno += "             NoteSospensione = null,"
        scriptRitorno += "             UltimoProgressivoModifica = UltimoProgressivoModifica + 1,"
        ' Set to 1 to match the single period inserted below, so a later suspension of this ticket
        ' would continue from 2.
        scriptRitorno += "             UltimoProgressivoSospensione = 1"
        scriptRitorno += "           where SIDOrganizzazione = @SIDOrganizzazioneCorrente" & sPostFissoVariabili & " "
        scriptRitorno += "             and AnnoRiferimento = @AnnoRiferimentoCorrente" & sPostFissoVariabili & " "
        scriptRitorno += "             and NumeroChiamata = @NumeroChiamataCorrente" & sPostFissoVariabili & " "
        ' The period runs from the stored DataSospensione to DataChiusura, with number 1 as set on
        ' the ticket above.
        scriptRitorno += "         insert into StoricoChiamatePeriodiSospensione(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, ProgressivoSospensione,"
        scriptRitorno += "           SIDSospensione, DataSospensione, DataRiattivazione, SIDOperatoreSospensione, SIDOperatoreRiattivazione)"
        scriptRitorno += "           values(@SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", @AnnoRiferimentoCorrente" & sPostFissoVariabili & ","
        ' The period number is the literal 1, matching the value written into
        ' UltimoProgressivoSospensione just above. The two literals must change together.
        scriptRitorno += "           @NumeroChiamataCorrente" & sPostFissoVariabili & ", 1,"
        ' The period keeps the ticket's original suspension SID and date. The ticket's own fields
        ' have just been nulled, but the cursor variables still hold the fetched values.
        scriptRitorno += "           @SIDSospensioneCorrente" & sPostFissoVariabili & ", @DataSospensioneCorrente" & sPostFissoVariabili & ","
        ' The suspending operator and the closing operator fill the period's two operator columns,
        ' so each end of the period records who caused it.
        scriptRitorno += "           @DataChiusuraCorrente" & sPostFissoVariabili & ", @SIDOperatoreSospensioneCorrente" & sPostFissoVariabili & ","
        scriptRitorno += "           @SIDOperatoreChiusuraCorrente" & sPostFissoVariabili & ")"
        scriptRitorno += "       end"
        ' The closing fetch must list the same eleven variables in the same order as the first
        ' one.
        scriptRitorno += "     fetch next from CursoreStoricoChiamate" & sPostFissoVariabili
        scriptRitorno += "       into @SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", @AnnoRiferimentoCorrente" & sPostFissoVariabili & ", @NumeroChiamataCorrente" & sPostFissoVariabili & ","
        scriptRitorno += "       @DataSospensioneCorrente" & sPostFissoVariabili & ", @SIDSospensioneCorrente" & sPostFissoVariabili & ", @SIDOperatoreSospensioneCorrente" & sPostFissoVariabili & ", @NoteSospensioneCorrenti" & sPostFissoVariabili & ","
        scriptRitorno += "       @DataChiusuraCorrente" & sPostFissoVariabili & ", @SIDOperatoreChiusuraCorrente" & sPostFissoVariabili & ","
        scriptRitorno += "       @UltimoProgressivoSospensioneCorrente" & sPostFissoVariabili & ", @UltimoProgressivoModificaCorrente" & sPostFissoVariabili
        scriptRitorno += "   end"
        scriptRitorno += " close CursoreStoricoChiamate" & sPostFissoVariabili
        scriptRitorno += " deallocate CursoreStoricoChiamate" & sPostFissoVariabili

        Return scriptRitorno

    End Function

    ''' <summary>
    ''' Renames one column of StoricoChiamate. sp_rename raises an error when SIDGuasto no longer
    ''' exists, so the script runs once.
    ''' </summary>
    Public Function ScriptIniziale_35SP0_RinominaColonneInStoricoChiamate() As String
        Dim sRitorno As String = ""
        Dim sPostFissoVariabili As String = "_RinominaColonneInStoricoChiamate"

        ' Gives the ticket column the same name as the key column of the renamed TipiProblema1
        ' table.
        sRitorno += " EXECUTE sp_rename 'dbo.StoricoChiamate.SIDGuasto', 'SIDTipoProblema1', 'COLUMN' " & vbCr

        Return sRitorno

    End Function

    ''' <summary>
    ''' Creates ConfigurazioneMailModelliMessaggio and fills it from the mail settings stored on
    ''' Organizzazioni and Contratti. One row is written per enabled flag. A flag of 0 or null
    ''' writes no row, so a disabled mail leaves no trace in the new table.
    ''' </summary>
    Public Function ScriptIniziale_35SP0_CreazioneTabellaConfigurazioneMailModelliMessaggio() As String
        ' Declares every variable, creates and keys the table, then runs two cursor loops one
        ' after the other: one over Organizzazioni that writes InserimentoCarico rows, and one
        ' over Contratti that writes the other events.
        Dim sRitorno As String = ""
        Dim sPostFissoVariabili As String = "_CreazioneTabellaConfigurazioneMailModelliMessaggio"

        ' The declarations serve both loops. @SIDOrganizzazioneCorrente, the two format strings
        ' and the modifier pair are shared, so the contract loop overwrites whatever the
        ' organization loop left in them.
        sRitorno += " declare @SIDOrganizzazioneCorrente" & sPostFissoVariabili & " uniqueidentifier"
        sRitorno += " declare @InviaMailInserimentoCaricoCorrente" & sPostFissoVariabili & " bit"
        sRitorno += " declare @InviaMailInserimentoCaricoComeHTMLCorrente" & sPostFissoVariabili & " bit"
        sRitorno += " declare @IndirizzoMailInserimentoCaricoCorrente" & sPostFissoVariabili & " varchar(max)"
        sRitorno += " declare @TestoFallBackOggettoInserimentoCaricoCorrente" & sPostFissoVariabili & " varchar(max)"
        sRitorno += " declare @TestoFallBackMailInserimentoCaricoCorrente" & sPostFissoVariabili & " varchar(max)"
        ' The format variables are char(20) and char(30), the same lengths as the nchar(20) and
        ' nchar(30) columns they fill, so nothing is cut on insert.
        sRitorno += " declare @StringaFallBackFormatoNumericoPerMailCorrente" & sPostFissoVariabili & " char(20)"
        sRitorno += " declare @StringaFallBackFormatoDataPerMailCorrente" & sPostFissoVariabili & " char(30)"
        ' @SIDContrattoCorrente is read only by the contract loop.
        sRitorno += " declare @SIDContrattoCorrente" & sPostFissoVariabili & " uniqueidentifier"
        sRitorno += " declare @InviaMailAperturaChiamataAUtenteCorrente" & sPostFissoVariabili & " bit"
        sRitorno += " declare @InviaMailAperturaChiamataAUtenteComeHTMLCorrente" & sPostFissoVariabili & " bit"
        sRitorno += " declare @TestoFallBackOggettoAperturaChiamataAUtenteCorrente" & sPostFissoVariabili & " varchar(max)"
        sRitorno += " declare @TestoFallBackMailAperturaChiamataAUtenteCorrente" & sPostFissoVariabili & " varchar(max)"
        sRitorno += " declare @InviaMailAperturaChiamataAGruppoSupportoCorrente" & sPostFissoVariabili & " bit"
        sRitorno += " declare @InviaMailAperturaChiamataAGruppoSupportoComeHTMLCorrente" & sPostFissoVariabili & " bit"
        sRitorno += " declare @TestoFallBackOggettoAperturaChiamataAGruppoSupportoCorrente" & sPostFissoVariabili & " varchar(max)"
        sRitorno += " declare @TestoFallBackMailAperturaChiamataAGruppoSupportoCorrente" & sPostFissoVariabili & " varchar(max)"
        sRitorno += " declare @InviaMailAssegnazioneChiamataAUtenteCorrente" & sPostFissoVariabili & " bit"
        sRitorno += " declare @InviaMailAssegnazioneChiamataAUtenteComeHTMLCorrente" & sPostFissoVariabili & " bit"
        sRitorno += " declare @TestoFallBackOggettoAssegnazioneChiamataAUtenteCorrente" & sPostFissoVariabili & " varchar(max)"
        sRitorno += " declare @TestoFallBackMailAssegnazioneChiamataAUtenteCorrente" & sPostFissoVariabili & " varchar(max)"
        sRitorno += " declare @InviaMailAssegnazioneChiamataAOperatoreCorrente" & sPostFissoVariabili & " bit"
        sRitorno += " declare @InviaMailAssegnazioneChiamataAOperatoreComeHTMLCorrente" & sPostFissoVariabili & " bit"
        sRitorno += " declare @TestoFallBackOggettoAssegnazioneChiamataAOperatoreCorrente" & sPostFissoVariabili & " varchar(max)"
        sRitorno += " declare @TestoFallBackMailAssegnazioneChiamataAOperatoreCorrente" & sPostFissoVariabili & " varchar(max)"
        sRitorno += " declare @InviaMailSospensioneChiamataAUtenteCorrente" & sPostFissoVariabili & " bit"
        sRitorno += " declare @InviaMailSospensioneChiamataAUtenteComeHTMLCorrente" & sPostFissoVariabili & " bit"
        sRitorno += " declare @TestoFallBackOggettoSospensioneChiamataAUtenteCorrente" & sPostFissoVariabili & " varchar(max)"
        sRitorno += " declare @TestoFallBackMailSospensioneChiamataAUtenteCorrente" & sPostFissoVariabili & " varchar(max)"
        sRitorno += " declare @TestoFallBackOggettoRiattivazioneChiamataAUtenteCorrente" & sPostFissoVariabili & " varchar(max)"
        sRitorno += " declare @TestoFallBackMailRiattivazioneChiamataAUtenteCorrente" & sPostFissoVariabili & " varchar(max)"
        sRitorno += " declare @InviaMailSospensioneChiamataAOperatoreCorrente" & sPostFissoVariabili & " bit"
        sRitorno += " declare @InviaMailSospensioneChiamataAOperatoreComeHTMLCorrente" & sPostFissoVariabili & " bit"
        sRitorno += " declare @TestoFallBackOggettoSospensioneChiamataAOperatoreCorrente" & sPostFissoVariabili & " varchar(max)"
        sRitorno += " declare @TestoFallBackMailSospensioneChiamataAOperatoreCorrente" & sPostFissoVariabili & " varchar(max)"
        sRitorno += " declare @TestoFallBackOggettoRiattivazioneChiamataAOperatoreCorrente" & sPostFissoVariabili & " varchar(max)"
        sRitorno += " declare @TestoFallBackMailRiattivazioneChiamataAOperatoreCorrente" & sPostFissoVariabili & " varchar(max)"
        sRitorno += " declare @InviaMailChiusuraChiamataAUtenteCorrente" & sPostFissoVariabili & " bit"
        sRitorno += " declare @InviaMailChiusuraChiamataAUtenteComeHTMLCorrente" & sPostFissoVariabili & " bit"
        sRitorno += " declare @TestoFallBackOggettoChiusuraChiamataAUtenteCorrente" & sPostFissoVariabili & " varchar(max)"
        sRitorno += " declare @TestoFallBackMailChiusuraChiamataAUtenteCorrente" & sPostFissoVariabili & " varchar(max)"
        sRitorno += " declare @InviaMailChiusuraChiamataAOperatoreCorrente" & sPostFissoVariabili & " bit"
        sRitorno += " declare @InviaMailChiusuraChiamataAOperatoreComeHTMLCorrente" & sPostFissoVariabili & " bit"
        sRitorno += " declare @TestoFallBackOggettoChiusuraChiamataAOperatoreCorrente" & sPostFissoVariabili & " varchar(max)"
        sRitorno += " declare @TestoFallBackMailChiusuraChiamataAOperatoreCorrente" & sPostFissoVariabili & " varchar(max)"
        sRitorno += " declare @SIDOperatoreModificaCorrente" & sPostFissoVariabili & " varbinary(85)"
        sRitorno += " declare @DataModificaCorrente" & sPostFissoVariabili & " datetime"

        ' The key covers event, sending mode, subject type, organization, supplier and contract.
        ' Within one contract, two rows for the same event must therefore differ in TipoInvio, or
        ' the second insert is rejected.
        sRitorno += " CREATE TABLE dbo.ConfigurazioneMailModelliMessaggio("
        ' TipoEvento, TipoInvio and TipoOggetto are tinyint, so the values written into the
        ' inserts have to be whole numbers from 0 to 255.
        sRitorno += "   [TipoEvento] [tinyint] NOT NULL,"
        sRitorno += "   [TipoInvio] [tinyint] NOT NULL,"
        sRitorno += "   [TipoOggetto] [tinyint] NOT NULL,"
        sRitorno += "   [SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        ' Every row fills SIDFornitore with a fixed literal. Neither cursor reads a supplier.
        sRitorno += "   [SIDFornitore] [uniqueidentifier] NOT NULL,"
        sRitorno += "   [SIDContratto] [uniqueidentifier] NOT NULL,"
        ' Both loops insert the three switches as 0.
        sRitorno += "   [SwDisattivato] [bit] NOT NULL,"
        sRitorno += "   [SwSovrascriviInferiori] [bit] NOT NULL,"
        sRitorno += "   [SwNonInviare] [bit] NOT NULL,"
        ' InviaComeHTML takes the ComeHTML flag that belongs to the source row's event.
        sRitorno += "   [InviaComeHTML] [bit] NOT NULL,"
        ' The address columns are nvarchar(max) and NOT NULL, so an unused address is an empty
        ' string, not null.
        sRitorno += "   [IndirizzoTO] [nvarchar](max) NOT NULL,"
        sRitorno += "   [IndirizzoCC] [nvarchar](max) NOT NULL,"
        sRitorno += "   [IndirizzoCCN] [nvarchar](max) NOT NULL,"
        sRitorno += "   [TestoFallBackOggetto] [nvarchar](max) NOT NULL,"
        sRitorno += "   [TestoFallBackCorpo] [nvarchar](max) NOT NULL,"
        sRitorno += "   [StringaFallBackFormatoNumerico] [nchar](20) NOT NULL,"
        sRitorno += "   [StringaFallBackFormatoData] [nchar](30) NOT NULL,"
        sRitorno += "   [SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        sRitorno += "   [DataModifica] [datetime] NOT NULL"
        sRitorno += " ) ON [PRIMARY]" & vbCr
        sRitorno += " ALTER TABLE dbo.ConfigurazioneMailModelliMessaggio ADD CONSTRAINT"
        sRitorno += "  PK_ConfigurazioneMailModelliMessaggio PRIMARY KEY CLUSTERED"
        sRitorno += "  ("
        sRitorno += "		[TipoEvento] ASC,"
        sRitorno += "		[TipoInvio] ASC,"
        sRitorno += "		[TipoOggetto] ASC,"
        sRitorno += "	  [SIDOrganizzazione] ASC,"
        sRitorno += "	  [SIDFornitore] ASC,"
        sRitorno += "	  [SIDContratto] ASC"
        sRitorno += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & vbCr
        sRitorno += " grant view definition on [dbo].[ConfigurazioneMailModelliMessaggio] to [public]" & vbCr
        ' Only the supervisor role gets select on this table.
        sRitorno += " grant select on [dbo].[ConfigurazioneMailModelliMessaggio] to [LanleRix Supervisors]" & vbCr
        ' The organization cursor reads only columns of Organizzazioni. It is declared after the
        ' new table is created, so the table exists before any insert runs.
        sRitorno += " declare CursoreOrganizzazioni" & sPostFissoVariabili & " cursor for select"
        ' The cursor reads ten columns, and both fetches list ten variables in the same order.
        sRitorno += "   SIDOrganizzazione, InviaMailInserimentoCarico, InviaMailInserimentoCaricoComeHTML,"
        sRitorno += "   IndirizzoMailInserimentoCarico, TestoFallBackOggettoInserimentoCarico, TestoFallBackMailInserimentoCarico,"
        sRitorno += "   StringaFallBackFormatoNumericoPerMail, StringaFallBackFormatoDataPerMail,"
        sRitorno += "   SIDOperatoreModifica, DataModifica"
        sRitorno += "   from Organizzazioni"
        sRitorno += " open CursoreOrganizzazioni" & sPostFissoVariabili & ""
        ' FETCH INTO assigns by position. The variable list must follow the cursor's select list
        ' column for column, and this fetch must match the one at the end of the loop.
        sRitorno += " fetch next from CursoreOrganizzazioni" & sPostFissoVariabili & " into @SIDOrganizzazioneCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @InviaMailInserimentoCaricoCorrente" & sPostFissoVariabili & ", @InviaMailInserimentoCaricoComeHTMLCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @IndirizzoMailInserimentoCaricoCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @TestoFallBackOggettoInserimentoCaricoCorrente" & sPostFissoVariabili & ", @TestoFallBackMailInserimentoCaricoCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @StringaFallBackFormatoNumericoPerMailCorrente" & sPostFissoVariabili & ", @StringaFallBackFormatoDataPerMailCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @SIDOperatoreModificaCorrente" & sPostFissoVariabili & ", @DataModificaCorrente" & sPostFissoVariabili & ""
        sRitorno += " while @@fetch_status = 0"
        sRitorno += "   begin"
        ' Without begin/end, each if guards only the single insert that follows it. A second
        ' statement added here would run for every organization, which is why the suspension cases
        ' further down use a begin/end block.
        sRitorno += "     if @InviaMailInserimentoCaricoCorrente" & sPostFissoVariabili & " = 1"
        sRitorno += "       insert into ConfigurazioneMailModelliMessaggio("
        sRitorno += "         TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto,"
        sRitorno += "         SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC,"
        sRitorno += "         IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo,"
        sRitorno += "         StringaFallBackFormatoNumerico, StringaFallBackFormatoData, SIDOperatoreModifica, DataModifica)"
        sRitorno += "         values ("
        ' Each constant is joined into the text, so the script receives the text the value
        ' converts to. The tinyint column needs that text to be a number, and changing a
        ' constant's value changes the rows written.
        sRitorno += "         " & TipoEventoInternal.InserimentoCarico & ","
        sRitorno += "         " & TipoInvioInternal.InvioToIndirizzo & ","
        sRitorno += "         " & TipoOggettoInternal.SoloSoggettoEventoSoloCliente & ","
        ' Organization-level rows use all-zero literals for both supplier and contract.
        sRitorno += "         @SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000',"
        ' Every address column is NOT NULL, so unused addresses get an empty string.
        ' Organization-level rows put the stored address in IndirizzoTO.
        sRitorno += "         0, 0, 0, @InviaMailInserimentoCaricoComeHTMLCorrente" & sPostFissoVariabili & ", @IndirizzoMailInserimentoCaricoCorrente" & sPostFissoVariabili & ", '',"
        sRitorno += "         '', @TestoFallBackOggettoInserimentoCaricoCorrente" & sPostFissoVariabili & ", @TestoFallBackMailInserimentoCaricoCorrente" & sPostFissoVariabili & ","
        ' The format strings and the modifier pair of these rows come from the organization
        ' itself.
        sRitorno += "         @StringaFallBackFormatoNumericoPerMailCorrente" & sPostFissoVariabili & ", @StringaFallBackFormatoDataPerMailCorrente" & sPostFissoVariabili & ", @SIDOperatoreModificaCorrente" & sPostFissoVariabili & ", @DataModificaCorrente" & sPostFissoVariabili & ")"
        sRitorno += "     fetch next from CursoreOrganizzazioni" & sPostFissoVariabili & " into @SIDOrganizzazioneCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @InviaMailInserimentoCaricoCorrente" & sPostFissoVariabili & ", @InviaMailInserimentoCaricoComeHTMLCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @IndirizzoMailInserimentoCaricoCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @TestoFallBackOggettoInserimentoCaricoCorrente" & sPostFissoVariabili & ", @TestoFallBackMailInserimentoCaricoCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @StringaFallBackFormatoNumericoPerMailCorrente" & sPostFissoVariabili & ", @StringaFallBackFormatoDataPerMailCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @SIDOperatoreModificaCorrente" & sPostFissoVariabili & ", @DataModificaCorrente" & sPostFissoVariabili & ""
        sRitorno += "   end"
        ' The organization cursor is closed and deallocated before the contract cursor is
        ' declared, so only one cursor is open at a time.
        sRitorno += " close CursoreOrganizzazioni" & sPostFissoVariabili & ""
        sRitorno += " deallocate CursoreOrganizzazioni" & sPostFissoVariabili & ""

        ' For each event the cursor reads a send flag, an HTML flag, a subject text and a body
        ' text. The two reactivation pairs carry only subject and body, and the format strings and
        ' modifier pair come last.
        sRitorno += " declare CursoreContratti" & sPostFissoVariabili & " cursor for select"
        sRitorno += "     SIDOrganizzazione, SIDContratto,"
        sRitorno += "     InviaMailAperturaChiamataAUtente, InviaMailAperturaChiamataAUtenteComeHTML,"
        sRitorno += "     TestoFallBackOggettoAperturaChiamataAUtente, TestoFallBackMailAperturaChiamataAUtente,"
        sRitorno += "     InviaMailAperturaChiamataAGruppoSupporto, InviaMailAperturaChiamataAGruppoSupportoComeHTML,"
        sRitorno += "     TestoFallBackOggettoAperturaChiamataAGruppoSupporto, TestoFallBackMailAperturaChiamataAGruppoSupporto,"
        sRitorno += "     InviaMailAssegnazioneChiamataAUtente, InviaMailAssegnazioneChiamataAUtenteComeHTML,"
        sRitorno += "     TestoFallBackOggettoAssegnazioneChiamataAUtente, TestoFallBackMailAssegnazioneChiamataAUtente,"
        sRitorno += "     InviaMailAssegnazioneChiamataAOperatore, InviaMailAssegnazioneChiamataAOperatoreComeHTML,"
        sRitorno += "     TestoFallBackOggettoAssegnazioneChiamataAOperatore, TestoFallBackMailAssegnazioneChiamataAOperatore,"
        sRitorno += "     InviaMailSospensioneChiamataAUtente, InviaMailSospensioneChiamataAUtenteComeHTML,"
        sRitorno += "     TestoFallBackOggettoSospensioneChiamataAUtente, TestoFallBackMailSospensioneChiamataAUtente,"
        sRitorno += "     TestoFallBackOggettoRiattivazioneChiamataAUtente, TestoFallBackMailRiattivazioneChiamataAUtente,"
        sRitorno += "     InviaMailSospensioneChiamataAOperatore, InviaMailSospensioneChiamataAOperatoreComeHTML,"
        sRitorno += "     TestoFallBackOggettoSospensioneChiamataAOperatore, TestoFallBackMailSospensioneChiamataAOperatore,"
        sRitorno += "     TestoFallBackOggettoRiattivazioneChiamataAOperatore, TestoFallBackMailRiattivazioneChiamataAOperatore,"
        sRitorno += "     InviaMailChiusuraChiamataAUtente, InviaMailChiusuraChiamataAUtenteComeHTML,"
        sRitorno += "     TestoFallBackOggettoChiusuraChiamataAUtente, TestoFallBackMailChiusuraChiamataAUtente,"
        sRitorno += "     InviaMailChiusuraChiamataAOperatore, InviaMailChiusuraChiamataAOperatoreComeHTML,"
        sRitorno += "     TestoFallBackOggettoChiusuraChiamataAOperatore, TestoFallBackMailChiusuraChiamataAOperatore,"
        ' The format strings are read from Contratti, so contract rows use the contract's formats
        ' and not the organization's.
        sRitorno += "     StringaFallBackFormatoNumericoPerMail, StringaFallBackFormatoDataPerMail,"
        sRitorno += "     SIDOperatoreModifica, DataModifica"
        sRitorno += "   from Contratti"
        sRitorno += " open CursoreContratti" & sPostFissoVariabili & ""
        ' Same positional rule as the organization cursor: 36 variables in the order of the select
        ' list above. The two fetches must stay identical.
        sRitorno += " fetch next from CursoreContratti" & sPostFissoVariabili & " into @SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", @SIDContrattoCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @InviaMailAperturaChiamataAUtenteCorrente" & sPostFissoVariabili & ", @InviaMailAperturaChiamataAUtenteComeHTMLCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @TestoFallBackOggettoAperturaChiamataAUtenteCorrente" & sPostFissoVariabili & ", @TestoFallBackMailAperturaChiamataAUtenteCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @InviaMailAperturaChiamataAGruppoSupportoCorrente" & sPostFissoVariabili & ", @InviaMailAperturaChiamataAGruppoSupportoComeHTMLCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @TestoFallBackOggettoAperturaChiamataAGruppoSupportoCorrente" & sPostFissoVariabili & ", @TestoFallBackMailAperturaChiamataAGruppoSupportoCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @InviaMailAssegnazioneChiamataAUtenteCorrente" & sPostFissoVariabili & ", @InviaMailAssegnazioneChiamataAUtenteComeHTMLCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @TestoFallBackOggettoAssegnazioneChiamataAUtenteCorrente" & sPostFissoVariabili & ", @TestoFallBackMailAssegnazioneChiamataAUtenteCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @InviaMailAssegnazioneChiamataAOperatoreCorrente" & sPostFissoVariabili & ", @InviaMailAssegnazioneChiamataAOperatoreComeHTMLCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @TestoFallBackOggettoAssegnazioneChiamataAOperatoreCorrente" & sPostFissoVariabili & ", @TestoFallBackMailAssegnazioneChiamataAOperatoreCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @InviaMailSospensioneChiamataAUtenteCorrente" & sPostFissoVariabili & ", @InviaMailSospensioneChiamataAUtenteComeHTMLCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @TestoFallBackOggettoSospensioneChiamataAUtenteCorrente" & sPostFissoVariabili & ", @TestoFallBackMailSospensioneChiamataAUtenteCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @TestoFallBackOggettoRiattivazioneChiamataAUtenteCorrente" & sPostFissoVariabili & ", @TestoFallBackMailRiattivazioneChiamataAUtenteCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @InviaMailSospensioneChiamataAOperatoreCorrente" & sPostFissoVariabili & ", @InviaMailSospensioneChiamataAOperatoreComeHTMLCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @TestoFallBackOggettoSospensioneChiamataAOperatoreCorrente" & sPostFissoVariabili & ", @TestoFallBackMailSospensioneChiamataAOperatoreCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @TestoFallBackOggettoRiattivazioneChiamataAOperatoreCorrente" & sPostFissoVariabili & ", @TestoFallBackMailRiattivazioneChiamataAOperatoreCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @InviaMailChiusuraChiamataAUtenteCorrente" & sPostFissoVariabili & ", @InviaMailChiusuraChiamataAUtenteComeHTMLCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @TestoFallBackOggettoChiusuraChiamataAUtenteCorrente" & sPostFissoVariabili & ", @TestoFallBackMailChiusuraChiamataAUtenteCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @InviaMailChiusuraChiamataAOperatoreCorrente" & sPostFissoVariabili & ", @InviaMailChiusuraChiamataAOperatoreComeHTMLCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @TestoFallBackOggettoChiusuraChiamataAOperatoreCorrente" & sPostFissoVariabili & ", @TestoFallBackMailChiusuraChiamataAOperatoreCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @StringaFallBackFormatoNumericoPerMailCorrente" & sPostFissoVariabili & ", @StringaFallBackFormatoDataPerMailCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @SIDOperatoreModificaCorrente" & sPostFissoVariabili & ", @DataModificaCorrente" & sPostFissoVariabili & ""
        sRitorno += " while @@fetch_status = 0"
        sRitorno += "   begin"
        ' Example: a contract with every flag at 1 gets ten rows: one each for the opening,
        ' support-group, two assignment and two closure flags, plus two for each suspension flag.
        ' With every flag at 0 it gets none.
        sRitorno += "     if @InviaMailAperturaChiamataAUtenteCorrente" & sPostFissoVariabili & " = 1"
        sRitorno += "       insert into ConfigurazioneMailModelliMessaggio("
        sRitorno += "         TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto,"
        sRitorno += "         SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC,"
        sRitorno += "         IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo,"
        sRitorno += "         StringaFallBackFormatoNumerico, StringaFallBackFormatoData, SIDOperatoreModifica, DataModifica)"
        sRitorno += "         values ("
        sRitorno += "         " & TipoEventoInternal.AperturaChiamataAUtente & ","
        sRitorno += "         " & TipoInvioInternal.InvioTo & ","
        sRitorno += "         " & TipoOggettoInternal.SoloSoggettoEventoSoloCliente & ","
        ' Contract-level rows carry the contract SID and the fixed supplier literal. All three
        ' addresses are left empty.
        sRitorno += "         @SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", '00000000-0000-0000-0000-000000000001', @SIDContrattoCorrente" & sPostFissoVariabili & ","
        ' Each row takes the ComeHTML flag that pairs with its own send flag.
        sRitorno += "         0, 0, 0, @InviaMailAperturaChiamataAUtenteComeHTMLCorrente" & sPostFissoVariabili & ", '', '',"
        sRitorno += "         '', @TestoFallBackOggettoAperturaChiamataAUtenteCorrente" & sPostFissoVariabili & ", @TestoFallBackMailAperturaChiamataAUtenteCorrente" & sPostFissoVariabili & ","
        sRitorno += "         @StringaFallBackFormatoNumericoPerMailCorrente" & sPostFissoVariabili & ", @StringaFallBackFormatoDataPerMailCorrente" & sPostFissoVariabili & ", @SIDOperatoreModificaCorrente" & sPostFissoVariabili & ", @DataModificaCorrente" & sPostFissoVariabili & ")"
        ' The support-group flag is written under the AperturaChiamataAUtente event, and only its
        ' TipoInvio sets it apart.
        sRitorno += "     if @InviaMailAperturaChiamataAGruppoSupportoCorrente" & sPostFissoVariabili & " = 1"
        sRitorno += "       insert into ConfigurazioneMailModelliMessaggio("
        sRitorno += "         TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto,"
        sRitorno += "         SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC,"
        sRitorno += "         IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo,"
        sRitorno += "         StringaFallBackFormatoNumerico, StringaFallBackFormatoData, SIDOperatoreModifica, DataModifica)"
        sRitorno += "         values ("
        ' Same event as the row above, but a different TipoInvio. That difference is what keeps
        ' the two rows distinct in the primary key.
        sRitorno += "         " & TipoEventoInternal.AperturaChiamataAUtente & ","
        sRitorno += "         " & TipoInvioInternal.InvioCcSoloCliente & ","
        sRitorno += "         " & TipoOggettoInternal.SoloSoggettoEventoSoloCliente & ","
        sRitorno += "         @SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", '00000000-0000-0000-0000-000000000001', @SIDContrattoCorrente" & sPostFissoVariabili & ","
        sRitorno += "         0, 0, 0, @InviaMailAperturaChiamataAGruppoSupportoComeHTMLCorrente" & sPostFissoVariabili & ", '', '',"
        sRitorno += "         '', @TestoFallBackOggettoAperturaChiamataAGruppoSupportoCorrente" & sPostFissoVariabili & ", @TestoFallBackMailAperturaChiamataAGruppoSupportoCorrente" & sPostFissoVariabili & ","
        sRitorno += "         @StringaFallBackFormatoNumericoPerMailCorrente" & sPostFissoVariabili & ", @StringaFallBackFormatoDataPerMailCorrente" & sPostFissoVariabili & ", @SIDOperatoreModificaCorrente" & sPostFissoVariabili & ", @DataModificaCorrente" & sPostFissoVariabili & ")"
        sRitorno += "     if @InviaMailAssegnazioneChiamataAUtenteCorrente" & sPostFissoVariabili & " = 1"
        sRitorno += "       insert into ConfigurazioneMailModelliMessaggio("
        sRitorno += "         TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto,"
        sRitorno += "         SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC,"
        sRitorno += "         IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo,"
        sRitorno += "         StringaFallBackFormatoNumerico, StringaFallBackFormatoData, SIDOperatoreModifica, DataModifica)"
        sRitorno += "         values ("
        ' Both assignment flags write rows under AssegnazioneGruppoSupportoUtente, the user row
        ' with InvioTo and the operator row with InvioCcSoloOperatore.
        sRitorno += "         " & TipoEventoInternal.AssegnazioneGruppoSupportoUtente & ","
        sRitorno += "         " & TipoInvioInternal.InvioTo & ","
        sRitorno += "         " & TipoOggettoInternal.SoloSoggettoEventoSoloCliente & ","
        sRitorno += "         @SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", '00000000-0000-0000-0000-000000000001', @SIDContrattoCorrente" & sPostFissoVariabili & ","
        sRitorno += "         0, 0, 0, @InviaMailAssegnazioneChiamataAUtenteComeHTMLCorrente" & sPostFissoVariabili & ", '', '',"
        sRitorno += "         '', @TestoFallBackOggettoAssegnazioneChiamataAUtenteCorrente" & sPostFissoVariabili & ", @TestoFallBackMailAssegnazioneChiamataAUtenteCorrente" & sPostFissoVariabili & ","
        sRitorno += "         @StringaFallBackFormatoNumericoPerMailCorrente" & sPostFissoVariabili & ", @StringaFallBackFormatoDataPerMailCorrente" & sPostFissoVariabili & ", @SIDOperatoreModificaCorrente" & sPostFissoVariabili & ", @DataModificaCorrente" & sPostFissoVariabili & ")"
        sRitorno += "     if @InviaMailAssegnazioneChiamataAOperatoreCorrente" & sPostFissoVariabili & " = 1"
        sRitorno += "       insert into ConfigurazioneMailModelliMessaggio("
        sRitorno += "         TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto,"
        sRitorno += "         SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC,"
        sRitorno += "         IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo,"
        sRitorno += "         StringaFallBackFormatoNumerico, StringaFallBackFormatoData, SIDOperatoreModifica, DataModifica)"
        sRitorno += "         values ("
        ' Shares its event with the user assignment row and differs only in TipoInvio.
        sRitorno += "         " & TipoEventoInternal.AssegnazioneGruppoSupportoUtente & ","
        sRitorno += "         " & TipoInvioInternal.InvioCcSoloOperatore & ","
        sRitorno += "         " & TipoOggettoInternal.SoloSoggettoEventoSoloCliente & ","
        sRitorno += "         @SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", '00000000-0000-0000-0000-000000000001', @SIDContrattoCorrente" & sPostFissoVariabili & ","
        sRitorno += "         0, 0, 0, @InviaMailAssegnazioneChiamataAOperatoreComeHTMLCorrente" & sPostFissoVariabili & ", '', '',"
        sRitorno += "         '', @TestoFallBackOggettoAssegnazioneChiamataAOperatoreCorrente" & sPostFissoVariabili & ", @TestoFallBackMailAssegnazioneChiamataAOperatoreCorrente" & sPostFissoVariabili & ","
        sRitorno += "         @StringaFallBackFormatoNumericoPerMailCorrente" & sPostFissoVariabili & ", @StringaFallBackFormatoDataPerMailCorrente" & sPostFissoVariabili & ", @SIDOperatoreModificaCorrente" & sPostFissoVariabili & ", @DataModificaCorrente" & sPostFissoVariabili & ")"
        ' One flag produces two rows here, one for the suspension event and one for the
        ' reactivation event. That is why begin/end is needed.
        sRitorno += "     if @InviaMailSospensioneChiamataAUtenteCorrente" & sPostFissoVariabili & " = 1"
        sRitorno += "       begin"
        sRitorno += "         insert into ConfigurazioneMailModelliMessaggio("
        sRitorno += "           TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto,"
        sRitorno += "         SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC,"
        sRitorno += "           IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo,"
        sRitorno += "           StringaFallBackFormatoNumerico, StringaFallBackFormatoData, SIDOperatoreModifica, DataModifica)"
        sRitorno += "           values ("
        ' The suspension row uses the suspension subject and body. The reactivation row below uses
        ' its own pair.
        sRitorno += "           " & TipoEventoInternal.SospensioneChiamataPerSegnalazioneCliente & ","
        sRitorno += "           " & TipoInvioInternal.InvioTo & ","
        sRitorno += "           " & TipoOggettoInternal.SoloSoggettoEventoSoloCliente & ","
        sRitorno += "           @SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", '00000000-0000-0000-0000-000000000001', @SIDContrattoCorrente" & sPostFissoVariabili & ","
        sRitorno += "           0, 0, 0, @InviaMailSospensioneChiamataAUtenteComeHTMLCorrente" & sPostFissoVariabili & ", '', '',"
        sRitorno += "           '', @TestoFallBackOggettoSospensioneChiamataAUtenteCorrente" & sPostFissoVariabili & ", @TestoFallBackMailSospensioneChiamataAUtenteCorrente" & sPostFissoVariabili & ","
        sRitorno += "           @StringaFallBackFormatoNumericoPerMailCorrente" & sPostFissoVariabili & ", @StringaFallBackFormatoDataPerMailCorrente" & sPostFissoVariabili & ", @SIDOperatoreModificaCorrente" & sPostFissoVariabili & ", @DataModificaCorrente" & sPostFissoVariabili & ")"
        sRitorno += "         insert into ConfigurazioneMailModelliMessaggio("
        sRitorno += "           TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto,"
        sRitorno += "           SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC,"
        sRitorno += "           IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo,"
        sRitorno += "           StringaFallBackFormatoNumerico, StringaFallBackFormatoData, SIDOperatoreModifica, DataModifica)"
        sRitorno += "           values ("
        sRitorno += "           " & TipoEventoInternal.RiattivazioneChiamataPerRiattivazioneSegnalazioneCliente & ","
        sRitorno += "           " & TipoInvioInternal.InvioTo & ","
        sRitorno += "           " & TipoOggettoInternal.SoloSoggettoEventoSoloCliente & ","
        sRitorno += "           @SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", '00000000-0000-0000-0000-000000000001', @SIDContrattoCorrente" & sPostFissoVariabili & ","
        ' The reactivation row takes the suspension's HTML flag, because the cursor reads no
        ' separate HTML flag for reactivation.
        sRitorno += "           0, 0, 0, @InviaMailSospensioneChiamataAUtenteComeHTMLCorrente" & sPostFissoVariabili & ", '', '',"
        sRitorno += "           '', @TestoFallBackOggettoRiattivazioneChiamataAUtenteCorrente" & sPostFissoVariabili & ", @TestoFallBackMailRiattivazioneChiamataAUtenteCorrente" & sPostFissoVariabili & ","
        sRitorno += "           @StringaFallBackFormatoNumericoPerMailCorrente" & sPostFissoVariabili & ", @StringaFallBackFormatoDataPerMailCorrente" & sPostFissoVariabili & ", @SIDOperatoreModificaCorrente" & sPostFissoVariabili & ", @DataModificaCorrente" & sPostFissoVariabili & ")"
        sRitorno += "       end"
        ' The operator flag writes the same two events with InvioCcSoloOperatore. A contract with
        ' both suspension flags set gets four rows, which stay distinct in the key as long as the
        ' event and sending constants have distinct values.
        sRitorno += "     if @InviaMailSospensioneChiamataAOperatoreCorrente" & sPostFissoVariabili & " = 1"
        sRitorno += "       begin"
        sRitorno += "         insert into ConfigurazioneMailModelliMessaggio("
        sRitorno += "           TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto,"
        sRitorno += "           SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC,"
        sRitorno += "           IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo,"
        sRitorno += "           StringaFallBackFormatoNumerico, StringaFallBackFormatoData, SIDOperatoreModifica, DataModifica)"
        sRitorno += "           values ("
        sRitorno += "           " & TipoEventoInternal.SospensioneChiamataPerSegnalazioneCliente & ","
        sRitorno += "           " & TipoInvioInternal.InvioCcSoloOperatore & ","
        sRitorno += "           " & TipoOggettoInternal.SoloSoggettoEventoSoloCliente & ","
        sRitorno += "           @SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", '00000000-0000-0000-0000-000000000001', @SIDContrattoCorrente" & sPostFissoVariabili & ","
        sRitorno += "           0, 0, 0, @InviaMailSospensioneChiamataAOperatoreComeHTMLCorrente" & sPostFissoVariabili & ", '', '',"
        sRitorno += "           '', @TestoFallBackOggettoSospensioneChiamataAOperatoreCorrente" & sPostFissoVariabili & ", @TestoFallBackMailSospensioneChiamataAOperatoreCorrente" & sPostFissoVariabili & ","
        sRitorno += "           @StringaFallBackFormatoNumericoPerMailCorrente" & sPostFissoVariabili & ", @StringaFallBackFormatoDataPerMailCorrente" & sPostFissoVariabili & ", @SIDOperatoreModificaCorrente" & sPostFissoVariabili & ", @DataModificaCorrente" & sPostFissoVariabili & ")"
        sRitorno += "         insert into ConfigurazioneMailModelliMessaggio("
        sRitorno += "           TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto,"
        sRitorno += "           SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC,"
        sRitorno += "           IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo,"
        sRitorno += "           StringaFallBackFormatoNumerico, StringaFallBackFormatoData, SIDOperatoreModifica, DataModifica)"
        sRitorno += "           values ("
        sRitorno += "           " & TipoEventoInternal.RiattivazioneChiamataPerRiattivazioneSegnalazioneCliente & ","
        sRitorno += "           " & TipoInvioInternal.InvioCcSoloOperatore & ","
        sRitorno += "           " & TipoOggettoInternal.SoloSoggettoEventoSoloCliente & ","
        sRitorno += "           @SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", '00000000-0000-0000-0000-000000000001', @SIDContrattoCorrente" & sPostFissoVariabili & ","
        ' Same rule for the operator rows: the reactivation row reuses the suspension's HTML flag.
        sRitorno += "           0, 0, 0, @InviaMailSospensioneChiamataAOperatoreComeHTMLCorrente" & sPostFissoVariabili & ", '', '',"
        sRitorno += "           '', @TestoFallBackOggettoRiattivazioneChiamataAOperatoreCorrente" & sPostFissoVariabili & ", @TestoFallBackMailRiattivazioneChiamataAOperatoreCorrente" & sPostFissoVariabili & ","
        sRitorno += "           @StringaFallBackFormatoNumericoPerMailCorrente" & sPostFissoVariabili & ", @StringaFallBackFormatoDataPerMailCorrente" & sPostFissoVariabili & ", @SIDOperatoreModificaCorrente" & sPostFissoVariabili & ", @DataModificaCorrente" & sPostFissoVariabili & ")"
        sRitorno += "       end"
        sRitorno += "     if @InviaMailChiusuraChiamataAUtenteCorrente" & sPostFissoVariabili & " = 1"
        sRitorno += "       insert into ConfigurazioneMailModelliMessaggio("
        sRitorno += "         TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto,"
        sRitorno += "         SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC,"
        sRitorno += "         IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo,"
        sRitorno += "         StringaFallBackFormatoNumerico, StringaFallBackFormatoData, SIDOperatoreModifica, DataModifica)"
        sRitorno += "         values ("
        ' Closure follows the pattern of the other events: the user row uses InvioTo and the
        ' operator row below uses InvioCcSoloOperatore.
        sRitorno += "         " & TipoEventoInternal.ChiusuraChiamata & ","
        sRitorno += "         " & TipoInvioInternal.InvioTo & ","
        sRitorno += "         " & TipoOggettoInternal.SoloSoggettoEventoSoloCliente & ","
        sRitorno += "         @SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", '00000000-0000-0000-0000-000000000001', @SIDContrattoCorrente" & sPostFissoVariabili & ","
        sRitorno += "         0, 0, 0, @InviaMailChiusuraChiamataAUtenteComeHTMLCorrente" & sPostFissoVariabili & ", '', '',"
        sRitorno += "         '', @TestoFallBackOggettoChiusuraChiamataAUtenteCorrente" & sPostFissoVariabili & ", @TestoFallBackMailChiusuraChiamataAUtenteCorrente" & sPostFissoVariabili & ","
        sRitorno += "         @StringaFallBackFormatoNumericoPerMailCorrente" & sPostFissoVariabili & ", @StringaFallBackFormatoDataPerMailCorrente" & sPostFissoVariabili & ", @SIDOperatoreModificaCorrente" & sPostFissoVariabili & ", @DataModificaCorrente" & sPostFissoVariabili & ")"
        sRitorno += "     if @InviaMailChiusuraChiamataAOperatoreCorrente" & sPostFissoVariabili & " = 1"
        sRitorno += "       insert into ConfigurazioneMailModelliMessaggio("
        sRitorno += "         TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto,"
        sRitorno += "         SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC,"
        sRitorno += "         IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo,"
        sRitorno += "         StringaFallBackFormatoNumerico, StringaFallBackFormatoData, SIDOperatoreModifica, DataModifica)"
        sRitorno += "         values ("
        sRitorno += "         " & TipoEventoInternal.ChiusuraChiamata & ","
        sRitorno += "         " & TipoInvioInternal.InvioCcSoloOperatore & ","
        sRitorno += "         " & TipoOggettoInternal.SoloSoggettoEventoSoloCliente & ","
        sRitorno += "         @SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", '00000000-0000-0000-0000-000000000001', @SIDContrattoCorrente" & sPostFissoVariabili & ","
        sRitorno += "         0, 0, 0, @InviaMailChiusuraChiamataAOperatoreComeHTMLCorrente" & sPostFissoVariabili & ", '', '',"
        sRitorno += "         '', @TestoFallBackOggettoChiusuraChiamataAOperatoreCorrente" & sPostFissoVariabili & ", @TestoFallBackMailChiusuraChiamataAOperatoreCorrente" & sPostFissoVariabili & ","
        sRitorno += "         @StringaFallBackFormatoNumericoPerMailCorrente" & sPostFissoVariabili & ", @StringaFallBackFormatoDataPerMailCorrente" & sPostFissoVariabili & ", @SIDOperatoreModificaCorrente" & sPostFissoVariabili & ", @DataModificaCorrente" & sPostFissoVariabili & ")"
        sRitorno += "     fetch next from CursoreContratti" & sPostFissoVariabili & " into @SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", @SIDContrattoCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @InviaMailAperturaChiamataAUtenteCorrente" & sPostFissoVariabili & ", @InviaMailAperturaChiamataAUtenteComeHTMLCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @TestoFallBackOggettoAperturaChiamataAUtenteCorrente" & sPostFissoVariabili & ", @TestoFallBackMailAperturaChiamataAUtenteCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @InviaMailAperturaChiamataAGruppoSupportoCorrente" & sPostFissoVariabili & ", @InviaMailAperturaChiamataAGruppoSupportoComeHTMLCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @TestoFallBackOggettoAperturaChiamataAGruppoSupportoCorrente" & sPostFissoVariabili & ", @TestoFallBackMailAperturaChiamataAGruppoSupportoCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @InviaMailAssegnazioneChiamataAUtenteCorrente" & sPostFissoVariabili & ", @InviaMailAssegnazioneChiamataAUtenteComeHTMLCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @TestoFallBackOggettoAssegnazioneChiamataAUtenteCorrente" & sPostFissoVariabili & ", @TestoFallBackMailAssegnazioneChiamataAUtenteCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @InviaMailAssegnazioneChiamataAOperatoreCorrente" & sPostFissoVariabili & ", @InviaMailAssegnazioneChiamataAOperatoreComeHTMLCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @TestoFallBackOggettoAssegnazioneChiamataAOperatoreCorrente" & sPostFissoVariabili & ", @TestoFallBackMailAssegnazioneChiamataAOperatoreCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @InviaMailSospensioneChiamataAUtenteCorrente" & sPostFissoVariabili & ", @InviaMailSospensioneChiamataAUtenteComeHTMLCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @TestoFallBackOggettoSospensioneChiamataAUtenteCorrente" & sPostFissoVariabili & ", @TestoFallBackMailSospensioneChiamataAUtenteCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @TestoFallBackOggettoRiattivazioneChiamataAUtenteCorrente" & sPostFissoVariabili & ", @TestoFallBackMailRiattivazioneChiamataAUtenteCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @InviaMailSospensioneChiamataAOperatoreCorrente" & sPostFissoVariabili & ", @InviaMailSospensioneChiamataAOperatoreComeHTMLCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @TestoFallBackOggettoSospensioneChiamataAOperatoreCorrente" & sPostFissoVariabili & ", @TestoFallBackMailSospensioneChiamataAOperatoreCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @TestoFallBackOggettoRiattivazioneChiamataAOperatoreCorrente" & sPostFissoVariabili & ", @TestoFallBackMailRiattivazioneChiamataAOperatoreCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @InviaMailChiusuraChiamataAUtenteCorrente" & sPostFissoVariabili & ", @InviaMailChiusuraChiamataAUtenteComeHTMLCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @TestoFallBackOggettoChiusuraChiamataAUtenteCorrente" & sPostFissoVariabili & ", @TestoFallBackMailChiusuraChiamataAUtenteCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @InviaMailChiusuraChiamataAOperatoreCorrente" & sPostFissoVariabili & ", @InviaMailChiusuraChiamataAOperatoreComeHTMLCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @TestoFallBackOggettoChiusuraChiamataAOperatoreCorrente" & sPostFissoVariabili & ", @TestoFallBackMailChiusuraChiamataAOperatoreCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @StringaFallBackFormatoNumericoPerMailCorrente" & sPostFissoVariabili & ", @StringaFallBackFormatoDataPerMailCorrente" & sPostFissoVariabili & ","
        sRitorno += "       @SIDOperatoreModificaCorrente" & sPostFissoVariabili & ", @DataModificaCorrente" & sPostFissoVariabili & ""
        sRitorno += "   end"
        sRitorno += " close CursoreContratti" & sPostFissoVariabili & ""
        sRitorno += " deallocate CursoreContratti" & sPostFissoVariabili & ""

        Return sRitorno

    End Function

    ''' <summary>
    ''' Moves every parent/child link from StoricoChiamateChiamateFiglie into the new
    ''' StoricoChiamateChiamateDipendenti table, then drops the old table. An empty old table leaves
    ''' the new one empty. A pair that appears twice breaks the new primary key and stops the
    ''' insert.
    ''' </summary>
    Public Function ScriptIniziale_35SP0_TraduciChiamateFiglieInChiamateDipendenti() As String
        ' Creates the new table, copies each row of the old one through a cursor, then drops the
        ' old table.
        Dim sRitorno As String = ""
        Dim sPostFissoVariabili As String = "_TraduciChiamateFiglieInChiamateDipendenti"

        ' The five variables follow the five columns the cursor selects from the old table, in the
        ' same order.
        sRitorno += " declare @SIDOrganizzazioneCorrente" & sPostFissoVariabili & " uniqueidentifier"
        sRitorno += " declare @AnnoRiferimentoCorrente" & sPostFissoVariabili & " smallint"
        sRitorno += " declare @NumeroChiamataCorrente" & sPostFissoVariabili & " int"
        sRitorno += " declare @AnnoRiferimentoChiamataFigliaCorrente" & sPostFissoVariabili & " smallint"
        sRitorno += " declare @NumeroChiamataFigliaCorrente" & sPostFissoVariabili & " int"

        ' The primary key covers both tickets in full (organization, call type, year, number), so
        ' one ticket can list many dependents but each pair only once.
        sRitorno += " create table dbo.StoricoChiamateChiamateDipendenti("
        sRitorno += "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        ' SIDTipoChiamata appears on both sides of the link. The old table has no such column, so
        ' the copy fills both with the same literal.
        sRitorno += "	[SIDTipoChiamata] [uniqueidentifier] NOT NULL,"
        sRitorno += "	[AnnoRiferimento] [smallint] NOT NULL,"
        sRitorno += "	[NumeroChiamata] [int] NOT NULL,"
        sRitorno += "	[SIDTipoChiamataChiamataDipendente] [uniqueidentifier] NOT NULL,"
        sRitorno += "	[AnnoRiferimentoChiamataDipendente] [smallint] NOT NULL,"
        sRitorno += "	[NumeroChiamataChiamataDipendente] [int] NOT NULL,"
        ' In this table DataModifica comes before SIDOperatoreModifica, the reverse of the other
        ' tables here. The insert names its columns, so its values follow the insert list.
        sRitorno += "	[DataModifica] [datetime] NOT NULL,"
        sRitorno += "	[SIDOperatoreModifica] [varbinary](85) NOT NULL"
        sRitorno += " ) ON [PRIMARY]" & vbCr
        sRitorno += " ALTER TABLE dbo.StoricoChiamateChiamateDipendenti ADD CONSTRAINT"
        sRitorno += "  PK_StoricoChiamateChiamateDipendenti PRIMARY KEY CLUSTERED"
        sRitorno += "  ("
        sRitorno += "  [SIDOrganizzazione] ASC,"
        sRitorno += "  [SIDTipoChiamata] ASC,"
        sRitorno += "  [AnnoRiferimento] ASC,"
        sRitorno += "  [NumeroChiamata] ASC,"
        sRitorno += "  [SIDTipoChiamataChiamataDipendente] ASC,"
        sRitorno += "  [AnnoRiferimentoChiamataDipendente] ASC,"
        sRitorno += "  [NumeroChiamataChiamataDipendente] ASC"
        sRitorno += "   ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & vbCr

        sRitorno += " grant view definition on [dbo].[StoricoChiamateChiamateDipendenti] to [public]" & vbCr
        sRitorno += " grant select on [dbo].[StoricoChiamateChiamateDipendenti] to [LanleRix Supervisors], [LanleRix Operators], [LanleRix CallCenter]" & vbCr

        sRitorno += " declare CursoreStoricoChiamateFiglie" & sPostFissoVariabili & " cursor"
        ' There is no filter, so every row of the old table is copied.
        sRitorno += "   for select SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, AnnoRiferimentoChiamataFiglia, NumeroChiamataFiglia"
        sRitorno += "   from StoricoChiamateChiamateFiglie"
        sRitorno += " open CursoreStoricoChiamateFiglie" & sPostFissoVariabili
        ' The cursor name is written out in full here instead of being built from
        ' sPostFissoVariabili. It equals the built name, so changing the suffix means editing this
        ' line too.
        sRitorno += " fetch next from CursoreStoricoChiamateFiglie_TraduciChiamateFiglieInChiamateDipendenti"
        sRitorno += "   into @SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", @AnnoRiferimentoCorrente" & sPostFissoVariabili & ", @NumeroChiamataCorrente" & sPostFissoVariabili & ","
        sRitorno += "   @AnnoRiferimentoChiamataFigliaCorrente" & sPostFissoVariabili & ", @NumeroChiamataFigliaCorrente" & sPostFissoVariabili
        sRitorno += " while @@FETCH_STATUS = 0"
        sRitorno += "   begin"
        sRitorno += "     insert into StoricoChiamateChiamateDipendenti(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
        sRitorno += " 	     SIDTipoChiamataChiamataDipendente, AnnoRiferimentoChiamataDipendente, NumeroChiamataChiamataDipendente, DataModifica, SIDOperatoreModifica)"
        ' The roles are reversed. The child ticket's year and number fill AnnoRiferimento and
        ' NumeroChiamata, and the former parent becomes the dependent ticket. Both call-type
        ' columns get the same fixed literal, since the old table reads no call type.
        sRitorno += " 	     values(@SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", '00000000-0000-0000-0000-000000000001', @AnnoRiferimentoChiamataFigliaCorrente" & sPostFissoVariabili & ", @NumeroChiamataFigliaCorrente" & sPostFissoVariabili & ","
        ' Example: an old row listing ticket 15 as parent and ticket 42 as child, both in the same
        ' year, becomes a row for ticket 42 that has ticket 15 as its dependent.
        sRitorno += "       '00000000-0000-0000-0000-000000000001', @AnnoRiferimentoCorrente" & sPostFissoVariabili & ", @NumeroChiamataCorrente" & sPostFissoVariabili & ","
        ' The date and login recorded are those of the session running the upgrade, not of the
        ' original link.
        sRitorno += "       GETDATE(), SUSER_SID())"
        sRitorno += " 	   fetch next from CursoreStoricoChiamateFiglie" & sPostFissoVariabili
        sRitorno += "       into @SIDOrganizzazioneCorrente" & sPostFissoVariabili & ", @AnnoRiferimentoCorrente" & sPostFissoVariabili & ", @NumeroChiamataCorrente" & sPostFissoVariabili & ","
        sRitorno += " 	     @AnnoRiferimentoChiamataFigliaCorrente" & sPostFissoVariabili & ", @NumeroChiamataFigliaCorrente" & sPostFissoVariabili
        sRitorno += "   end"
        sRitorno += " close CursoreStoricoChiamateFiglie" & sPostFissoVariabili
        sRitorno += " deallocate CursoreStoricoChiamateFiglie" & sPostFissoVariabili & ""

        ' The drop comes last, after the cursor has read every row and been deallocated. After it
        ' runs, the links exist only in StoricoChiamateChiamateDipendenti.
        sRitorno += " drop table StoricoChiamateChiamateFiglie"

        Return sRitorno

    End Function

    ''' <summary>
    ''' Replaces GUID_SISTEMA_internal with GUID_NULLO_internal as the owning workstation of
    ''' enterprise services. Other owners are left as they are, and a second run finds no rows to
    ''' change.
    ''' </summary>
    Public Function ScriptIniziale_35SP0_ModificaProprietarioNulloServiziEnterprise() As String
        ' Builds a single update with no variables and no cursor.
        Dim sRitorno As String = ""
        Dim sPostFissoVariabili As String = "_ModificaProprietarioNulloServiziEnterprise"

        sRitorno += " update SEGruppiDiServiziServiziEnterprise"
        sRitorno += "   set SIDPostazioneProprietario = '" & GUID_NULLO_internal.ToString & "'"
        ' Only rows whose owner equals GUID_SISTEMA_internal match. Both GUIDs are written as
        ' quoted text and converted to uniqueidentifier when compared and stored.
        sRitorno += " where SIDPostazioneProprietario = '" & GUID_SISTEMA_internal.ToString & "'"

        Return sRitorno

    End Function

End Module
