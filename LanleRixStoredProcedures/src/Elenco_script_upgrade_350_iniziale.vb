''' <summary>
''' Each function only returns the T-SQL text of one upgrade step. The caller runs it and decides
''' the order. Every text starts with a space, so appended texts do not fuse tokens at the join.
''' Constants such as GUID_NULLO_internal and the role names are written into the SQL as text.
''' </summary>
Module Elenco_script_upgrade_350_iniziale

#Region "Funzioni pubbliche e private di recupero delle stringhe di query di upgrade di versione"


''' <summary>
''' The update has no where clause, so every row of Configurazione gets InAggiornamento = 1. Nothing
''' in this module sets it back to 0.
''' </summary>
Public Function ScriptIniziale_35SP0_AttivaInAggiornamento() As String
	' The function takes no arguments and reads nothing from the database, so every call returns
	' exactly the same text. ResultString starts empty and gets a single append. Another statement
	' can be added here by appending one more piece that also begins with a space, so the two
	' statements stay apart when the text is run.
	Dim ResultString As String = ""

	' Setting the flag can be repeated: a second run writes 1 over 1 and raises no error. On an
	' empty Configurazione the update affects zero rows, which is not an error either, so a
	' successful run alone does not show that any flag was set. Only the InAggiornamento column is
	' touched; every other column of each row keeps its value.
	ResultString &= " " & _
		  "update Configurazione " &
		  "set InAggiornamento = 1"

	' The returned text is the single update statement with its leading space and no terminator.
	' T-SQL needs no semicolon between these statements, so it can be appended to other upgrade
	' texts or run alone without changes.
	Return ResultString
End Function

''' <summary>
''' Each grant fails if its table or procedure does not exist yet, so this text must run after those
''' objects are created. The role name sits between square brackets without escaping, so
''' ConnettoriLanleRix must not contain "]".
''' </summary>
Public Function ScriptIniziale_35SP0_AssegnaDirittiLanleRixConnectors() As String
	' The role name is read from ConnettoriLanleRix when the text is built, not when it runs, so
	' changing that value later does not affect text already returned. It is written 22 times: 5
	' select grants on tables, then 17 execute grants on procedures. The procedures are two single
	' ones followed by three groups of five with matching suffixes, one group per prefix.
	Dim ResultString As String = ""

	' The grants are separated only by the leading space on each piece. Any grant added here needs
	' that space too, so the statements stay apart in the text.
	ResultString &= " " & _
		  "grant select on dbo.AggiornamentoConnettori to [" & ConnettoriLanleRix & "]" &
		  " grant select on dbo.AggiornamentoLog to [" & ConnettoriLanleRix & "]" &
		  " grant select on dbo.Hardware to [" & ConnettoriLanleRix & "]" &
		  " grant select on dbo.HardwareDocumenti to [" & ConnettoriLanleRix & "]" &
		  " grant select on dbo.TipiSospensione to [" & ConnettoriLanleRix & "]" &
		  " grant execute on dbo.SPConnettoreEliminaLog to [" & ConnettoriLanleRix & "]" &
		  " grant execute on dbo.SPDocumentoHardwareCreaOModifica to [" & ConnettoriLanleRix & "]" &
		  " grant execute on dbo.SPLanleRixConComponenteHardwareAggiungi to [" & ConnettoriLanleRix & "]" &
		  " grant execute on dbo.SPLanleRixConComponenteSoftwareAggiungi to [" & ConnettoriLanleRix & "]" &
		  " grant execute on dbo.SPLanleRixConComponentiHardwareSoftwareElimina to [" & ConnettoriLanleRix & "]" &
		  " grant execute on dbo.SPLanleRixConHardwareCreaOModifica to [" & ConnettoriLanleRix & "]" &
		  " grant execute on dbo.SPLanleRixConLogAggiungiLinea to [" & ConnettoriLanleRix & "]" &
		  " grant execute on dbo.SPDormeNixComponenteHardwareAggiungi to [" & ConnettoriLanleRix & "]" &
		  " grant execute on dbo.SPDormeNixComponenteSoftwareAggiungi to [" & ConnettoriLanleRix & "]" &
		  " grant execute on dbo.SPDormeNixComponentiHardwareSoftwareElimina to [" & ConnettoriLanleRix & "]" &
		  " grant execute on dbo.SPDormeNixHardwareCreaOModifica to [" & ConnettoriLanleRix & "]" &
		  " grant execute on dbo.SPDormeNixLogAggiungiLinea to [" & ConnettoriLanleRix & "]" &
		  " grant execute on dbo.SPBrariDexComponenteHardwareAggiungi to [" & ConnettoriLanleRix & "]" &
		  " grant execute on dbo.SPBrariDexComponenteSoftwareAggiungi to [" & ConnettoriLanleRix & "]" &
		  " grant execute on dbo.SPBrariDexComponentiHardwareSoftwareElimina to [" & ConnettoriLanleRix & "]" &
		  " grant execute on dbo.SPBrariDexHardwareCreaOModifica to [" & ConnettoriLanleRix & "]" &
		  " grant execute on dbo.SPBrariDexLogAggiungiLinea to [" & ConnettoriLanleRix & "]"

	' SQL Server accepts a grant of a permission the role already holds without raising an error,
	' so this text can run again once the objects exist. A role that does not exist in the
	' database makes each grant fail at run time, because the server resolves the name only when
	' the statement runs, not when the text is built.
	Return ResultString
End Function

''' <summary>
''' Creates the network-interface table for hardware items. An interface identifier can appear once
''' per organisation and hardware item, and a repeated insert fails because IGNORE_DUP_KEY is OFF.
''' The create table fails if the table already exists.
''' </summary>
Public Function ScriptIniziale_35SP0_CreazioneTabellaHardwareInterfacce() As String
	' Only the structure and the permissions are produced here. There is no cursor and no data
	' load, so the table starts empty. SIDOperatoreModifica is varbinary(85), the width that
	' SUSER_SID returns. DescrizioneInterfaccia and MACAddress are fixed-width char columns, so
	' stored values come back padded with spaces to 150 and 20 characters.
	Dim ResultString As String = ""

	' Public gets only view definition. Select goes to supervisors and operators, not to the
	' call-centre or connector roles. Here the role names are literals, while the rename scripts
	' build them from the role-name constants.
	ResultString &= " " & _
		  " CREATE TABLE dbo.HardwareInterfacce(" &
		  "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
		  "	[SIDHardware] [uniqueidentifier] NOT NULL," &
		  "  [SIDInterfaccia] [uniqueidentifier] NOT NULL," &
		  "	[DescrizioneInterfaccia] [char](150) NOT NULL," &
		  "	[MACAddress] [char](20) NOT NULL," &
		  "	[AggiornamentoAutomatico] [bit] NOT NULL," &
		  "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
		  "	[DataModifica] [datetime] NOT NULL" &
		  " ) ON [PRIMARY]" & vbCr &
		  " ALTER TABLE dbo.HardwareInterfacce ADD CONSTRAINT" &
		  "  PK_HardwareInterfacce PRIMARY KEY CLUSTERED" &
		  "  (" &
		  "	  [SIDOrganizzazione] ASC," &
		  "	  [SIDHardware] ASC," &
		  "		[SIDInterfaccia] ASC" &
		  "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & vbCr &
		  " grant view definition on [dbo].[HardwareInterfacce] to [public]" & vbCr &
		  " grant select on [dbo].[HardwareInterfacce] to [LanleRix Supervisors], [LanleRix Operators]" & vbCr

	' The statements run in the order written: create, primary key, then the two grants. The vbCr
	' pieces only add whitespace, and T-SQL needs no line breaks, so one can be removed only if
	' the following piece still begins with a space. Constraint names must be unique within the
	' schema, so an existing object named PK_HardwareInterfacce would make the alter fail.
	Return ResultString
End Function

''' <summary>
''' IndirizzoIP is part of the key. One interface can hold several addresses, but the same address
''' only once, since IGNORE_DUP_KEY is OFF and a duplicate insert fails. char(40) holds the full
''' IPv6 text form of eight groups of four digits and seven colons (8×4+7 = 39). Shorter values are
''' padded with spaces, which SQL Server ignores when comparing with "=".
''' </summary>
Public Function ScriptIniziale_35SP0_CreazioneTabellaHardwareInterfacceIndirizziIP() As String
	' No foreign key to HardwareInterfacce is declared, so the database accepts an address for an
	' interface that has no row there. Nothing in this text removes addresses when an interface is
	' deleted. The first three key columns repeat the interface table's key in the same order, so
	' in the clustered index the addresses of one interface sit next to each other.
	Dim ResultString As String = ""

	' Example: one interface holding two different addresses gives two rows with the same three
	' identifiers. Inserting either address a second time for that interface fails on
	' PK_HardwareInterfacceIndirizziIP. So does the same address written with an extra trailing
	' space, because trailing spaces are ignored in the comparison. The grants are the same as on
	' HardwareInterfacce: view definition for public, select for supervisors and operators.
	ResultString &= " " & _
		  " CREATE TABLE dbo.HardwareInterfacceIndirizziIP(" &
		  "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
		  "	[SIDHardware] [uniqueidentifier] NOT NULL," &
		  "  [SIDInterfaccia] [uniqueidentifier] NOT NULL," &
		  "	[IndirizzoIP] [char](40) NOT NULL," &
		  "	[AggiornamentoAutomatico] [bit] NOT NULL," &
		  "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
		  "	[DataModifica] [datetime] NOT NULL" &
		  " ) ON [PRIMARY]" & vbCr &
		  " ALTER TABLE dbo.HardwareInterfacceIndirizziIP ADD CONSTRAINT" &
		  "  PK_HardwareInterfacceIndirizziIP PRIMARY KEY CLUSTERED" &
		  "  (" &
		  "	  [SIDOrganizzazione] ASC," &
		  "	  [SIDHardware] ASC," &
		  "		[SIDInterfaccia] ASC," &
		  "		[IndirizzoIP] ASC" &
		  "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & vbCr &
		  " grant view definition on [dbo].[HardwareInterfacceIndirizziIP] to [public]" & vbCr &
		  " grant select on [dbo].[HardwareInterfacceIndirizziIP] to [LanleRix Supervisors], [LanleRix Operators]" & vbCr

	' The returned text ends with a vbCr after the last grant, so appending another text leaves
	' whitespace at the join even before that text's own leading space. As with the interface
	' table, nothing here checks whether the table already exists, so the text can run
	' successfully only once on a given database.
	Return ResultString
End Function

''' <summary>
''' Creates TipiChiamata and gives each organisation one call type. Its key is
''' GUID_SISTEMA_internal, with code 'ST', description 'Support Ticket', enabled and public. The
''' three reference-year and numbering fields are copied from the organisation, so the type starts
''' from that organisation's current year and last opened call. With no organisations, the table is
''' created empty. The create table fails if the table exists, so the text runs once.
''' </summary>
Public Function ScriptIniziale_35SP0_CreazioneEPopolazioneTabellaTipiChiamata() As String
	' The text is built in three parts: variable and cursor declarations, the table with its key
	' and grants, and the loop that inserts one row per organisation. GUID_SISTEMA_internal is
	' turned into text by ToString when the function runs, so its value is fixed inside the
	' returned SQL, as are the code 'ST' and the description. 'ST' is stored padded to ten
	' characters in the nchar(10) column.
	Dim ResultString As String = ""
	' The suffix keeps these names apart from the same names declared in
	' CreazioneEPopolazioneTabellaTipiChiamataTipiProblemaAutorizzati.
	Dim NomeCursoreOrganizzazioni As String = "_CreazioneEPopolazioneTabellaTipiChiamata"

	' The icon bytes are set once, before the loop, and the same value is written into every
	' organisation's row. The cursor may be declared before the table exists because it reads only
	' Organizzazioni. It is opened after the table and its grants. Both the creation and the
	' modification columns take the organisation's own SIDOperatoreModifica and DataModifica, not
	' the time of the upgrade.
	ResultString &= " " & _
	   "declare @SIDOrganizzazione" & NomeCursoreOrganizzazioni & " uniqueidentifier" &
	   " declare @ModificaAnnoRiferimentoAutomaticamente" & NomeCursoreOrganizzazioni & " bit" &
	   " declare @AnnoRiferimentoCorrente" & NomeCursoreOrganizzazioni & " smallint" &
	   " declare @UltimaChiamataAperta" & NomeCursoreOrganizzazioni & " int" &
	   " declare @SIDOperatoreModifica" & NomeCursoreOrganizzazioni & " varbinary(85)" &
	   " declare @DataModifica" & NomeCursoreOrganizzazioni & " datetime" &
	   " declare @TipoIcona" & NomeCursoreOrganizzazioni & " varbinary(max)" &
	   " declare CursoreOrganizzazioni" & NomeCursoreOrganizzazioni & " cursor" &
	   "   for select SIDOrganizzazione, ModificaAnnoRiferimentoAutomaticamente," &
	   "         AnnoRiferimentoCorrente, UltimaChiamataAperta, SIDOperatoreModifica, DataModifica" &
	   "   from Organizzazioni" & vbCr &
	   " set @TipoIcona" & NomeCursoreOrganizzazioni & " = 0x424D360400000000000036000000280000001000000010000000010020000000000000000000C40E0000C40E00000000000000000000FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF949CC4FF59649DFF2E387AFF28306FFF4D5181FF8688A6FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFADB6DAFF475CABFF1C41B8FF0C3CD0FF0339E1FF0236DBFF0633BCFF082A96FF2C326DFF9A9AAFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFAFBADFFF314EB1FF1C4CDDFF0943FAFF0641F9FF4773FAFF4671F6FF0038ECFF0036E3FF052FB5FF101A65FF9A9AAFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF5169C0FF2E5AE3FF1D52FDFF1A50FDFF396AFFFF396AFFFF396AFFFF5980FAFF003BEFFF0037E4FF052FB6FF2C326DFFFFFFFFFFFFFFFFFFFFFFFFFF9FADDEFF4D70D9FF2C5FFFFF2D61FFFF2D5FFFFF396AFFFF396AFFFF396AFFFF396AFFFF033FF9FF003AEEFF0036E4FF092A96FF8688A6FFFFFFFFFFFFFFFFFF7086D0FF4B72EEFF3F6DFFFF416FFFFF3E6DFFFF396AFFFF396AFFFF396AFFFF1B52FCFF0D48FBFF003DF8FF0039EAFF0633BDFF4D5181FFFFFFFFFFFFFFFFFF4F6BC7FF5178FBFF527CFFFF557FFFFF527CFFFF396AFFFF396AFFFF396AFFFF3D6DFDFF1850FBFF0A45F9FF003BF3FF0236DDFF28306FFFFFFFFFFFFFFFFFFF516DCAFF6086FBFF658AFFFF688EFFFF668CFFFF396AFFFF396AFFFF396AFFFF396AFFFF396AFFFF1149FBFF023EF8FF0339E2FF2E387AFFFFFFFFFFFFFFFFFF738BD7FF7996F2FF789AFFFF7C9CFFFF7999FFFF8DA8FFFF396AFFFF396AFFFF396AFFFF285CFEFF174FFBFF0741F8FF0C3BD0FF59649DFFFFFFFFFFFFFFFFFFA3B3E6FF8DA2E5FF87A5FFFF8DA8FFFF88A3FFFF8DA8FFFF396AFFFF396AFFFF396AFFFF2C5FFFFF1B52FCFF0943FAFF1C41B8FF949CC4FFFFFFFFFFFFFFFFFFFFFFFFFF627ED8FF94AAF1FF99B2FFFF8DA8FFFF8DA8FFFF396AFFFF396AFFFF396AFFFF2E62FFFF1C53FDFF1C4CDCFF475CABFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFB5C2ECFF5373D8FF95ABF1FF87A5FFFF789AFFFF648BFFFF527CFFFF3F6DFFFF2D61FFFF2E5AE3FF3450B2FFADB6DAFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFB5C2ECFF6380D8FF8DA3E5FF7996F2FF6086FBFF507AFBFF4C73EEFF4D70D8FF526BC1FFAFBADFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFA3B3E6FF738BD7FF516DCAFF4F6BC7FF7086D0FF9FADDEFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF" & vbCr &
	   " create table dbo.TipiChiamata(" &
	   "	 [SIDOrganizzazione] uniqueidentifier NOT NULL," &
	   "	 [SIDTipoChiamata] uniqueidentifier NOT NULL," &
	   "	 [CodiceTipoChiamata] nchar(10) NOT NULL," &
	   "	 [DescrizioneTipoChiamata] nchar(100) NOT NULL," &
	   "	 [SwDisabled] [bit] NOT NULL," &
	   "	 [TipoIcona] [varbinary](max) NOT NULL," &
	   "	 [SwPublic] [bit] NOT NULL," &
	   "	 [ModificaAnnoRiferimentoAutomaticamente] [bit] NOT NULL," &
	   "	 [AnnoRiferimentoCorrente] [smallint] NOT NULL," &
	   "	 [UltimaChiamataAperta] [int] NOT NULL," &
	   "	 [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
	   "	 [DataModifica] [datetime] NOT NULL," &
	   "	 [SIDOperatoreCreazione] [varbinary](85) NOT NULL," &
	   "	 [DataCreazione] [datetime] NOT NULL" &
	   " ) ON [PRIMARY]" & vbCr &
	   " alter table dbo.TipiChiamata ADD CONSTRAINT" &
	   "   PK_TipiChiamata PRIMARY KEY CLUSTERED" &
	   "   (" &
	   "	   [SIDOrganizzazione] ASC," &
	   "	   [SIDTipoChiamata] ASC" &
	   "   ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & vbCr &
	   " grant view definition on [dbo].[TipiChiamata] to [public]" & vbCr &
	   " grant select on [dbo].[TipiChiamata] to [LanleRix Supervisors], [LanleRix Operators], [LanleRix CallCenter]" & vbCr &
	   " open CursoreOrganizzazioni" & NomeCursoreOrganizzazioni &
	   " fetch next from CursoreOrganizzazioni" & NomeCursoreOrganizzazioni & " into @SIDOrganizzazione" & NomeCursoreOrganizzazioni & "," &
	   "   @ModificaAnnoRiferimentoAutomaticamente" & NomeCursoreOrganizzazioni & ", @AnnoRiferimentoCorrente" & NomeCursoreOrganizzazioni & ", @UltimaChiamataAperta" & NomeCursoreOrganizzazioni & "," &
	   "   @SIDOperatoreModifica" & NomeCursoreOrganizzazioni & ", @DataModifica" & NomeCursoreOrganizzazioni &
	   " while @@fetch_status = 0" &
	   "   begin" &
	   "     insert into TipiChiamata(SIDOrganizzazione, SIDTipoChiamata, CodiceTipoChiamata, DescrizioneTipoChiamata, SwDisabled," &
	   "       TipoIcona, SwPublic, ModificaAnnoRiferimentoAutomaticamente, AnnoRiferimentoCorrente, UltimaChiamataAperta," &
	   "       SIDOperatoreModifica, DataModifica, SIDOperatoreCreazione, DataCreazione)" &
	   "       values(@SIDOrganizzazione" & NomeCursoreOrganizzazioni & ", '" & GUID_SISTEMA_internal.ToString & "', 'ST', 'Support Ticket', 0," &
	   "       @TipoIcona" & NomeCursoreOrganizzazioni & ", 1, @ModificaAnnoRiferimentoAutomaticamente" & NomeCursoreOrganizzazioni & ", @AnnoRiferimentoCorrente" & NomeCursoreOrganizzazioni & ", @UltimaChiamataAperta" & NomeCursoreOrganizzazioni & "," &
	   "       @SIDOperatoreModifica" & NomeCursoreOrganizzazioni & ", @DataModifica" & NomeCursoreOrganizzazioni & ", @SIDOperatoreModifica" & NomeCursoreOrganizzazioni & ", @DataModifica" & NomeCursoreOrganizzazioni & ")" &
	   "     fetch next from CursoreOrganizzazioni" & NomeCursoreOrganizzazioni & " into @SIDOrganizzazione" & NomeCursoreOrganizzazioni & "," &
	   "       @ModificaAnnoRiferimentoAutomaticamente" & NomeCursoreOrganizzazioni & ", @AnnoRiferimentoCorrente" & NomeCursoreOrganizzazioni & ", @UltimaChiamataAperta" & NomeCursoreOrganizzazioni & "," &
	   "       @SIDOperatoreModifica" & NomeCursoreOrganizzazioni & ", @DataModifica" & NomeCursoreOrganizzazioni &
	   "   end" &
	   " close CursoreOrganizzazioni" & NomeCursoreOrganizzazioni &
	   " deallocate CursoreOrganizzazioni" & NomeCursoreOrganizzazioni

	' Example: an organisation with ModificaAnnoRiferimentoAutomaticamente 1 and
	' UltimaChiamataAperta 57 gets a TipiChiamata row with those same two values, SwDisabled 0,
	' SwPublic 1 and the shared icon bytes. The loop fetches once before the while and once at the
	' end of each pass, and @@fetch_status turns nonzero when the rows run out. Fetch assigns by
	' position, so both fetch lists must keep the six selected columns in the same order.
	Return ResultString
End Function

''' <summary>
''' Creates the table of problem types allowed for each call type. For every organisation it allows
''' the GUID_SISTEMA_internal call type, with GUID_NULLO_internal at all three problem levels. The
''' key covers all five identifiers, so each combination appears once per organisation. No foreign
''' key is declared, so the database does not check that the call type exists in TipiChiamata.
''' </summary>
Public Function ScriptIniziale_35SP0_CreazioneEPopolazioneTabellaTipiChiamataTipiProblemaAutorizzati() As String
	' The layout matches CreazioneEPopolazioneTabellaTipiChiamata: declarations, the table with
	' its key and grants, then a loop. Here the cursor reads only three columns, because every
	' other value in the inserted row is a literal written into the text when the function runs.
	Dim ResultString As String = ""
	' This suffix must differ from the one in CreazioneEPopolazioneTabellaTipiChiamata, because
	' both blocks declare @SIDOrganizzazione and CursoreOrganizzazioni.
	Dim NomeCursoreOrganizzazioni As String = "_CreazioneEPopolazioneTabellaTipiChiamataTipiProblemaAutorizzati"

	' ToString gives each GUID in its hyphenated 36-character form, which SQL Server converts to
	' uniqueidentifier on insert. Example: with two organisations, the table ends with two rows
	' that differ only in SIDOrganizzazione and in the modification data copied from each
	' organisation. When the TipiChiamata text has run as well, each row's call type matches the
	' 'ST' row of the same organisation, because both texts write GUID_SISTEMA_internal.
	ResultString &= " " & _
		  "declare @SIDOrganizzazione" & NomeCursoreOrganizzazioni & " uniqueidentifier" &
		  " declare @SIDOperatoreModifica" & NomeCursoreOrganizzazioni & " varbinary(85)" &
		  " declare @DataModifica" & NomeCursoreOrganizzazioni & " datetime" &
		  " declare CursoreOrganizzazioni" & NomeCursoreOrganizzazioni & " cursor" &
		  "   for select SIDOrganizzazione, SIDOperatoreModifica, DataModifica" &
		  "   from Organizzazioni" & vbCr &
	   " create table dbo.TipiChiamataTipiProblemaAutorizzati(" &
	   "	 [SIDOrganizzazione] uniqueidentifier NOT NULL," &
	   "	 [SIDTipoChiamata] uniqueidentifier NOT NULL," &
	   "	 [SIDTipoProblema1] uniqueidentifier NOT NULL," &
	   "	 [SIDTipoProblema2] uniqueidentifier NOT NULL," &
	   "	 [SIDTipoProblema3] uniqueidentifier NOT NULL," &
	   "	 [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
	   "	 [DataModifica] [datetime] NOT NULL" &
	   " ) ON [PRIMARY]" & vbCr &
	   " alter table dbo.TipiChiamataTipiProblemaAutorizzati ADD CONSTRAINT" &
	   "   PK_TipiChiamataTipiProblemaAutorizzati PRIMARY KEY CLUSTERED" &
	   "   (" &
	   "	   [SIDOrganizzazione] ASC," &
	   "	   [SIDTipoChiamata] ASC," &
	   "	   [SIDTipoProblema1] ASC," &
	   "	   [SIDTipoProblema2] ASC," &
	   "	   [SIDTipoProblema3] ASC" &
	   "   ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & vbCr &
	   " grant view definition on [dbo].[TipiChiamataTipiProblemaAutorizzati] to [public]" & vbCr &
	   " grant select on [dbo].[TipiChiamataTipiProblemaAutorizzati] to [LanleRix Supervisors], [LanleRix Operators], [LanleRix CallCenter]" & vbCr &
	   " open CursoreOrganizzazioni" & NomeCursoreOrganizzazioni &
	   " fetch next from CursoreOrganizzazioni" & NomeCursoreOrganizzazioni & " into @SIDOrganizzazione" & NomeCursoreOrganizzazioni & ", @SIDOperatoreModifica" & NomeCursoreOrganizzazioni & ", @DataModifica" & NomeCursoreOrganizzazioni &
	   " while @@fetch_status = 0" &
	   "   begin" &
	   "     insert into TipiChiamataTipiProblemaAutorizzati(SIDOrganizzazione, SIDTipoChiamata," &
	   "       SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDOperatoreModifica, DataModifica)" &
	   "       values(@SIDOrganizzazione" & NomeCursoreOrganizzazioni & ", '" & GUID_SISTEMA_internal.ToString & "'," &
	   "       '" & GUID_NULLO_internal.ToString & "', '" & GUID_NULLO_internal.ToString & "', '" & GUID_NULLO_internal.ToString & "'," &
	   "       @SIDOperatoreModifica" & NomeCursoreOrganizzazioni & ", @DataModifica" & NomeCursoreOrganizzazioni & ")" &
	   "     fetch next from CursoreOrganizzazioni" & NomeCursoreOrganizzazioni & " into @SIDOrganizzazione" & NomeCursoreOrganizzazioni & ", @SIDOperatoreModifica" & NomeCursoreOrganizzazioni & ", @DataModifica" & NomeCursoreOrganizzazioni &
	   "   end" &
	   " close CursoreOrganizzazioni" & NomeCursoreOrganizzazioni &
	   " deallocate CursoreOrganizzazioni" & NomeCursoreOrganizzazioni

	' Select is granted to supervisors, operators and call-centre roles, the same set as
	' TipiChiamata; this text grants nothing to connectors or team leaders. With no organisations
	' the first fetch returns no row, the loop body never runs and the table is created empty.
	Return ResultString
End Function

''' <summary>
''' Puts GUID_NULLO_internal in StoricoChiamate rows where SIDRiparazione is null and leaves rows
''' with a value unchanged. After it runs, the column holds no nulls.
''' </summary>
Public Function ScriptIniziale_35SP0_CopiaGUIDNulloSeSIDRiparazioneNullo() As String
	' The function returns one statement and needs no variables or cursor, so it has no name
	' suffix and can share a batch with any of the other texts.
	Dim ResultString As String = ""

	' The test must be written as 'is null': under the default ANSI_NULLS setting, a test written
	' as '= null' matches no row. Example: for three calls whose SIDRiparazione is null, a key K
	' and null, the first and third get GUID_NULLO_internal and the second keeps K. A second run
	' finds no nulls and updates zero rows.
	ResultString &= " " & _
	   "update StoricoChiamate" &
	   "   set SIDRiparazione = '" & GUID_NULLO_internal.ToString & "'" &
	   " where SIDRiparazione is null" & vbCr

	' The trailing vbCr only adds whitespace, so the statement that follows still stays apart even
	' if it has no leading space of its own.
	Return ResultString
End Function

''' <summary>
''' Copies the note of each suspended call into StoricoChiamateWorkLog, dated at the suspension and
''' credited to the suspending operator. The support group and work-info type are set to
''' GUID_NULLO_internal. The cursor reads every call, and the checks inside the loop skip calls
''' without DataSospensione and notes that are empty or only spaces. A null note is skipped as well,
''' because the comparison with '' is not true for null. RiattivaChiamateChiuseSospese sets
''' NoteSospensione to null on closed calls, so if it runs first, their notes are no longer copied
''' here.
''' </summary>
Public Function ScriptIniziale_35SP0_TrasformaNoteSospensioneInWorkInfo() As String
	' The text declares six variables and one cursor, opens the cursor at once and walks
	' StoricoChiamate row by row. It creates no table, so StoricoChiamateWorkLog must already
	' exist with the ten columns named in the insert when the text runs.
	Dim ResultString As String = ""
	' The suffix keeps this block's variable and cursor names apart from those of the other
	' upgrade texts.
	Dim NomeCursoreChiamate As String = "_TrasformaNoteSospensioneInWorkInfo"

	' The note is inserted as read; ltrim(rtrim(...)) is used only in the test. Example: a
	' suspended call with the note '  wait for part  ' gets one work-log row, dated at
	' DataSospensione, whose text keeps its leading and trailing spaces. A call with
	' DataSospensione null is skipped even if it has a note. The text does not look for an
	' existing work-log row, so a second run tries to insert the same notes again.
	ResultString &= " " & _
	   "declare @SIDOrganizzazioneCorrente" & NomeCursoreChiamate & " uniqueidentifier" &
	   " declare @AnnoRiferimentoCorrente" & NomeCursoreChiamate & " smallint" &
	   " declare @NumeroChiamataCorrente" & NomeCursoreChiamate & " int" &
	   " declare @SIDOperatoreSospensioneCorrente" & NomeCursoreChiamate & " varbinary(85)" &
	   " declare @DataSospensioneCorrente" & NomeCursoreChiamate & " datetime" &
	   " declare @NoteSospensioneCorrente" & NomeCursoreChiamate & " nvarchar(max)" &
	   " declare CursoreStoricoChiamate" & NomeCursoreChiamate & " cursor" &
	   "   for select SIDOrganizzazione, AnnoRiferimento, NumeroChiamata," &
	   "         SIDOperatoreSospensione, DataSospensione, NoteSospensione" &
	   "   from StoricoChiamate" &
	   " open CursoreStoricoChiamate" & NomeCursoreChiamate &
	   " fetch next from CursoreStoricoChiamate" & NomeCursoreChiamate & " into @SIDOrganizzazioneCorrente" & NomeCursoreChiamate & ", @AnnoRiferimentoCorrente" & NomeCursoreChiamate & "," &
	   "   @NumeroChiamataCorrente" & NomeCursoreChiamate & ", @SIDOperatoreSospensioneCorrente" & NomeCursoreChiamate & ", @DataSospensioneCorrente" & NomeCursoreChiamate & ", @NoteSospensioneCorrente" & NomeCursoreChiamate &
	   " while @@fetch_status = 0" &
	   "   begin" &
	   "     if @DataSospensioneCorrente" & NomeCursoreChiamate & " is not null" &
	   "       begin" &
	   "         if ltrim(rtrim(@NoteSospensioneCorrente" & NomeCursoreChiamate & ")) <> ''" &
	   "           begin" &
	   "             insert into StoricoChiamateWorkLog(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, DataCreazione," &
	   "               SIDGruppoSupporto, SIDOperatore, SIDTipoWorkInfo, TestoWorkInfo, SIDOperatoreModifica, DataModifica)" &
	   "               values(@SIDOrganizzazioneCorrente" & NomeCursoreChiamate & ", @AnnoRiferimentoCorrente" & NomeCursoreChiamate & ", @NumeroChiamataCorrente" & NomeCursoreChiamate & ", @DataSospensioneCorrente" & NomeCursoreChiamate & "," &
	   "               '" & GUID_NULLO_internal.ToString & "', @SIDOperatoreSospensioneCorrente" & NomeCursoreChiamate & ", '" & GUID_NULLO_internal.ToString & "', @NoteSospensioneCorrente" & NomeCursoreChiamate & "," &
	   "               @SIDOperatoreSospensioneCorrente" & NomeCursoreChiamate & ", @DataSospensioneCorrente" & NomeCursoreChiamate & ")" &
	   "           end" &
	   "       end" &
	   "     fetch next from CursoreStoricoChiamate" & NomeCursoreChiamate & " into @SIDOrganizzazioneCorrente" & NomeCursoreChiamate & ", @AnnoRiferimentoCorrente" & NomeCursoreChiamate & "," &
	   "       @NumeroChiamataCorrente" & NomeCursoreChiamate & ", @SIDOperatoreSospensioneCorrente" & NomeCursoreChiamate & ", @DataSospensioneCorrente" & NomeCursoreChiamate & ", @NoteSospensioneCorrente" & NomeCursoreChiamate &
	   "   end" &
	   " close CursoreStoricoChiamate" & NomeCursoreChiamate &
	   " deallocate CursoreStoricoChiamate" & NomeCursoreChiamate

	' The fetch at the end of the loop must list the same six variables in the same order as the
	' first fetch and the select. Fetch assigns by position, and a different number of variables
	' raises an error. Each call produces at most one work-log row, because the insert sits inside
	' two nested ifs with nothing that repeats.
	Return ResultString
End Function

''' <summary>
''' The column renames must come before the table rename, because sp_rename finds the columns
''' through 'dbo.TipiGuasto.&lt;column&gt;'. Once the table is renamed that path no longer exists.
''' sp_rename does not rewrite procedures, views or queries that still use the old names. The grants
''' use the new name, so they must stay after the rename. Running the text a second time fails,
''' since the old names are gone.
''' </summary>
Public Function ScriptIniziale_35SP0_RinominaTipiGuastoInTipiProblema1() As String
	' Nothing here checks whether TipiGuasto exists or whether TipiProblema1 is already taken. The
	' text works only on a database that still has the old table and column names and not yet the
	' new ones.
	Dim ResultString As String = ""

	' With 'COLUMN', sp_rename takes the qualified 'table.column' as its first argument and only
	' the bare new name as the second; a qualified new name would become the literal column name.
	' Each call prints a caution that changing a name can break scripts; this is a message, not an
	' error. Permissions already held on TipiGuasto stay with the table after the 'OBJECT' rename,
	' because the same object is kept.
	ResultString &= " " & _
	   "EXECUTE sp_rename 'dbo.TipiGuasto.SIDGuasto', 'SIDTipoProblema1', 'COLUMN' " & vbCr &
	   " EXECUTE sp_rename 'dbo.TipiGuasto.DescrizioneGuasto', 'DescrizioneTipoProblema1', 'COLUMN' " & vbCr &
	   " EXECUTE sp_rename 'dbo.TipiGuasto', 'TipiProblema1', 'OBJECT' " & vbCr &
	   "grant view definition on [dbo].[TipiProblema1] to [" & UtentiPublic & "]" & vbCr &
	   "grant select on [dbo].[TipiProblema1] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & TeamLeadersLanleRix & "], [" & CallCenterLanleRix & "], [" & ConnettoriLanleRix & "]"

	' The two grant pieces have no leading space. They stay apart from the preceding 'OBJECT' and
	' from each other only because of the vbCr before each one. The role names come from the
	' module constants when the text is built. Select reaches five roles, including team leaders,
	' to whom none of this module's create texts grant anything.
	Return ResultString
End Function

''' <summary>
''' Removes the repair type keyed by GUID_SISTEMA_internal. It names TipiRiparazione and
''' SIDRiparazione, so it must run before RinominaTipiRiparazioneInTipiSoluzione1. If no such row
''' exists, nothing is deleted and no error is raised.
''' </summary>
Public Function ScriptIniziale_35SP0_EliminaTipoRiparazioneNonDefinito() As String
	' Unlike the rename texts, this one can run more than once: a second run finds no matching row
	' and deletes nothing.
	Dim ResultString As String = ""

	' The delete touches TipiRiparazione only. Rows in other tables that still hold this key, such
	' as StoricoChiamate.SIDRiparazione, are not changed by this text.
	' CopiaGUIDNulloSeSIDRiparazioneNullo writes GUID_NULLO_internal, not this key, so it adds no
	' new references to the deleted row.
	ResultString &= " " & _
	   "delete from TipiRiparazione where SIDRiparazione = '" & GUID_SISTEMA_internal.ToString & "'" & vbCr

	Return ResultString
End Function

''' <summary>
''' The same ordering rule as for TipiGuasto applies. Columns are renamed while the table still has
''' its old name, the table is renamed after them, and the grants come last on TipiSoluzione1.
''' </summary>
Public Function ScriptIniziale_35SP0_RinominaTipiRiparazioneInTipiSoluzione1() As String
	' This has the same shape as RinominaTipiGuastoInTipiProblema1: two column renames, one table
	' rename and two grants built from the same role-name constants. The two grant lists are
	' currently identical, so a role added to one of them is not added to the other unless both
	' are edited.
	Dim ResultString As String = ""

	' A second run fails on the first sp_rename, because no table named TipiRiparazione is left to
	' hold SIDRiparazione. Only the columns of TipiRiparazione are renamed. StoricoChiamate keeps
	' its own SIDRiparazione column under that name, and CopiaGUIDNulloSeSIDRiparazioneNullo still
	' refers to it after this text has run.
	ResultString &= " " & _
	   "EXECUTE sp_rename 'dbo.TipiRiparazione.SIDRiparazione', 'SIDTipoSoluzione1', 'COLUMN' " & vbCr &
	   " EXECUTE sp_rename 'dbo.TipiRiparazione.DescrizioneRiparazione', 'DescrizioneTipoSoluzione1', 'COLUMN' " & vbCr &
	   " EXECUTE sp_rename 'dbo.TipiRiparazione', 'TipiSoluzione1', 'OBJECT' " & vbCr &
	   "grant view definition on [dbo].[TipiSoluzione1] to [" & UtentiPublic & "]" & vbCr &
	   "grant select on [dbo].[TipiSoluzione1] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & TeamLeadersLanleRix & "], [" & CallCenterLanleRix & "], [" & ConnettoriLanleRix & "]"

	Return ResultString
End Function

''' <summary>
''' Handles every call that is closed but still marked as suspended, and only those, since the
''' cursor requires both DataChiusura and DataSospensione. Each call gets a change-log entry dated
''' at closing and made by the closing operator, and its four suspension columns are cleared. There
''' are three cases. If UltimoProgressivoSospensione is not 0 and its period row is still open, that
''' period is closed with the closing date and operator. If the period row is already reactivated or
''' missing, only the log and the clearing happen. If UltimoProgressivoSospensione is 0, a period 1
''' is created, running from DataSospensione to DataChiusura, and the call's counter is set to 1.
''' </summary>
Public Function ScriptIniziale_35SP0_RiattivaChiamateChiuseSospese() As String
	' ResultString gets one long append that holds the whole loop. Each of the three branches
	' repeats the same writes on the call: the log header, the suspension-SID value row, the
	' optional note value row and the update of StoricoChiamate. A change to any of them, such as
	' another column to clear on the call, must be made in all three branches. The branches differ
	' only in what they do to StoricoChiamatePeriodiSospensione.
	Dim ResultString As String = ""
	' The suffix goes on every variable and on the cursor name. This lets the block share a batch
	' with the other upgrade texts: SQL Server rejects a second declare of the same variable in
	' one batch, and a cursor name stays taken until it is deallocated.
	Dim NomeCursoreChiamate As String = "_RiattivaChiamateChiuseSospese"

	' The two set statements before the lookup are required. A select that assigns variables
	' leaves them untouched when no row matches, so without the reset the values from the previous
	' call would carry over to this one. The reset date is not null, so the "is null" test below
	' is true only when a period row with the call's last ProgressivoSospensione exists and its
	' DataRiattivazione is still empty. Every log entry takes ProgressivoModifica =
	' UltimoProgressivoModifica + 1, and the update on StoricoChiamate adds 1 to the same counter,
	' so the two stay in step. For example, a call with counter 4 gets log row 5, both its value
	' rows use 5, and the call ends at 5. The old and new suspension values go into the string
	' columns; the SID columns get 0x0. A null note adds no notes row, because ltrim(rtrim(null))
	' is null and "null <> ''" is not true. A note made only of spaces adds none either. Tabs or
	' line breaks are not trimmed and count as text.
	ResultString &= " " & _
	   "declare @SIDOrganizzazioneCorrente" & NomeCursoreChiamate & " uniqueidentifier" &
	   " declare @AnnoRiferimentoCorrente" & NomeCursoreChiamate & " smallint" &
	   " declare @NumeroChiamataCorrente" & NomeCursoreChiamate & " int" &
	   " declare @DataSospensioneCorrente" & NomeCursoreChiamate & " datetime" &
	   " declare @SIDSospensioneCorrente" & NomeCursoreChiamate & " uniqueidentifier" &
	   " declare @SIDOperatoreSospensioneCorrente" & NomeCursoreChiamate & " varbinary(85)" &
	   " declare @NoteSospensioneCorrenti" & NomeCursoreChiamate & " nvarchar(max)" &
	   " declare @DataChiusuraCorrente" & NomeCursoreChiamate & " datetime" &
	   " declare @SIDOperatoreChiusuraCorrente" & NomeCursoreChiamate & " varbinary(85)" &
	   " declare @UltimoProgressivoSospensioneCorrente" & NomeCursoreChiamate & " int" &
	   " declare @UltimoProgressivoModificaCorrente" & NomeCursoreChiamate & " int" &
	   " declare @SIDOrganizzazioneTrovato" & NomeCursoreChiamate & " uniqueidentifier" &
	   " declare @DataRiattivazioneTrovato" & NomeCursoreChiamate & " datetime" &
	   " declare CursoreStoricoChiamate" & NomeCursoreChiamate & " cursor" &
	   "   for select SIDOrganizzazione, AnnoRiferimento, NumeroChiamata," &
	   "     DataSospensione, SIDSospensione, SIDOperatoreSospensione, NoteSospensione," &
	   "     DataChiusura, SIDOperatoreChiusura," &
	   "     UltimoProgressivoSospensione, UltimoProgressivoModifica" &
	   "   from StoricoChiamate" &
	   "   where DataChiusura is not null" &
	   "     and DataSospensione is not null" &
	   " open CursoreStoricoChiamate" & NomeCursoreChiamate &
	   " fetch next from CursoreStoricoChiamate" & NomeCursoreChiamate &
	   "   into @SIDOrganizzazioneCorrente" & NomeCursoreChiamate & ", @AnnoRiferimentoCorrente" & NomeCursoreChiamate & ", @NumeroChiamataCorrente" & NomeCursoreChiamate & "," &
	   "   @DataSospensioneCorrente" & NomeCursoreChiamate & ", @SIDSospensioneCorrente" & NomeCursoreChiamate & ", @SIDOperatoreSospensioneCorrente" & NomeCursoreChiamate & ", @NoteSospensioneCorrenti" & NomeCursoreChiamate & "," &
	   "   @DataChiusuraCorrente" & NomeCursoreChiamate & ", @SIDOperatoreChiusuraCorrente" & NomeCursoreChiamate & "," &
	   "   @UltimoProgressivoSospensioneCorrente" & NomeCursoreChiamate & ", @UltimoProgressivoModificaCorrente" & NomeCursoreChiamate &
	   " while @@FETCH_STATUS = 0" &
	   "   begin" &
	   "     set @SIDOrganizzazioneTrovato" & NomeCursoreChiamate & " = '00000000-0000-0000-0000-000000000000'" &
	   "     set @DataRiattivazioneTrovato" & NomeCursoreChiamate & " = '01/01/1800'" &
	   "     select @SIDOrganizzazioneTrovato" & NomeCursoreChiamate & " = SIDOrganizzazione," &
	   "       @DataRiattivazioneTrovato" & NomeCursoreChiamate & " = DataRiattivazione" &
	   "       from StoricoChiamatePeriodiSospensione" &
	   "       where SIDOrganizzazione = @SIDOrganizzazioneCorrente" & NomeCursoreChiamate &
	   "         and AnnoRiferimento = @AnnoRiferimentoCorrente" & NomeCursoreChiamate & " " &
	   "         and NumeroChiamata = @NumeroChiamataCorrente" & NomeCursoreChiamate & " " &
	   "         and ProgressivoSospensione = @UltimoProgressivoSospensioneCorrente" & NomeCursoreChiamate & " " &
	   "     if @UltimoProgressivoSospensioneCorrente" & NomeCursoreChiamate & " <> 0" &
	   "       begin" &
	   "         if @DataRiattivazioneTrovato" & NomeCursoreChiamate & " is null" &
	   "           begin" &
	   "             insert into StoricoChiamateLogModifiche(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata," &
	   "               ProgressivoModifica, DataModifica, SIDOperatoreModifica)" &
	   "               values(@SIDOrganizzazioneCorrente" & NomeCursoreChiamate & ", @AnnoRiferimentoCorrente" & NomeCursoreChiamate & ", @NumeroChiamataCorrente" & NomeCursoreChiamate & "," &
	   "               @UltimoProgressivoModificaCorrente" & NomeCursoreChiamate & " + 1, @DataChiusuraCorrente" & NomeCursoreChiamate & ", @SIDOperatoreChiusuraCorrente" & NomeCursoreChiamate & ")" &
	   "             insert into StoricoChiamateLogModificheValori(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata," &
	   "               ProgressivoModifica, CodiceCampoModificato," &
	   "               ValoreSIDVecchio, ValoreSIDNuovo," &
	   "               ValoreStringaVecchio, ValoreStringaNuovo)" &
	   "               values(@SIDOrganizzazioneCorrente" & NomeCursoreChiamate & ", @AnnoRiferimentoCorrente" & NomeCursoreChiamate & ", @NumeroChiamataCorrente" & NomeCursoreChiamate & "," &
	   "               @UltimoProgressivoModificaCorrente" & NomeCursoreChiamate & " + 1, " & CByte(CodiceCampoStoricoChiamataSospensioneSID).ToString & "," &
	   "               0x0, 0x0," &
	   "               @SIDSospensioneCorrente" & NomeCursoreChiamate & ", '" & GUID_NULLO_internal.ToString & "')" &
	   "             if ltrim(rtrim(@NoteSospensioneCorrenti" & NomeCursoreChiamate & ")) <> ''" &
	   "               begin" &
	   "                 insert into StoricoChiamateLogModificheValori(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata," &
	   "                   ProgressivoModifica, CodiceCampoModificato," &
	   "                   ValoreSIDVecchio, ValoreSIDNuovo," &
	   "                   ValoreStringaVecchio, ValoreStringaNuovo)" &
	   "                   values(@SIDOrganizzazioneCorrente" & NomeCursoreChiamate & ", @AnnoRiferimentoCorrente" & NomeCursoreChiamate & ", @NumeroChiamataCorrente" & NomeCursoreChiamate & "," &
	   "                   @UltimoProgressivoModificaCorrente" & NomeCursoreChiamate & " + 1, " & CByte(CodiceCampoStoricoChiamataSospensioneNote).ToString & "," &
	   "                   0x0, 0x0," &
	   "                   @NoteSospensioneCorrenti" & NomeCursoreChiamate & ", '')" &
	   "               end" &
	   "             update StoricoChiamate" &
	   "               set SIDSospensione = null," &
	   "                 DataSospensione = null," &
	   "                 SIDOperatoreSospensione = null," &
	   "                 NoteSospensione = null," &
	   "                 UltimoProgressivoModifica = UltimoProgressivoModifica + 1" &
	   "               where SIDOrganizzazione = @SIDOrganizzazioneCorrente" & NomeCursoreChiamate &
	   "                 and AnnoRiferimento = @AnnoRiferimentoCorrente" & NomeCursoreChiamate &
	   "                 and NumeroChiamata = @NumeroChiamataCorrente" & NomeCursoreChiamate &
	   "             update StoricoChiamatePeriodiSospensione" &
	   "               set DataRiattivazione = @DataChiusuraCorrente" & NomeCursoreChiamate & "," &
	   "               SIDOperatoreRiattivazione = @SIDOperatoreChiusuraCorrente" & NomeCursoreChiamate &
	   "               where SIDOrganizzazione = @SIDOrganizzazioneCorrente" & NomeCursoreChiamate &
	   "                 and AnnoRiferimento = @AnnoRiferimentoCorrente" & NomeCursoreChiamate &
	   "                 and NumeroChiamata = @NumeroChiamataCorrente" & NomeCursoreChiamate &
	   "                 and ProgressivoSospensione = @UltimoProgressivoSospensioneCorrente" & NomeCursoreChiamate &
	   "           end" &
	   "         else" &
	   "           begin" &
	   "             insert into StoricoChiamateLogModifiche(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata," &
	   "               ProgressivoModifica, DataModifica, SIDOperatoreModifica)" &
	   "               values(@SIDOrganizzazioneCorrente" & NomeCursoreChiamate & ", @AnnoRiferimentoCorrente" & NomeCursoreChiamate & ", @NumeroChiamataCorrente" & NomeCursoreChiamate & "," &
	   "               @UltimoProgressivoModificaCorrente" & NomeCursoreChiamate & " + 1, @DataChiusuraCorrente" & NomeCursoreChiamate & ", @SIDOperatoreChiusuraCorrente" & NomeCursoreChiamate & ")" &
	   "             insert into StoricoChiamateLogModificheValori(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata," &
	   "               ProgressivoModifica, CodiceCampoModificato," &
	   "               ValoreSIDVecchio, ValoreSIDNuovo," &
	   "               ValoreStringaVecchio, ValoreStringaNuovo)" &
	   "               values(@SIDOrganizzazioneCorrente" & NomeCursoreChiamate & ", @AnnoRiferimentoCorrente" & NomeCursoreChiamate & ", @NumeroChiamataCorrente" & NomeCursoreChiamate & "," &
	   "               @UltimoProgressivoModificaCorrente" & NomeCursoreChiamate & " + 1, " & CByte(CodiceCampoStoricoChiamataSospensioneSID).ToString & "," &
	   "               0x0, 0x0," &
	   "               @SIDSospensioneCorrente" & NomeCursoreChiamate & ", '" & GUID_NULLO_internal.ToString & "')" &
	   "             if ltrim(rtrim(@NoteSospensioneCorrenti" & NomeCursoreChiamate & ")) <> ''" &
	   "               begin" &
	   "                 insert into StoricoChiamateLogModificheValori(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata," &
	   "                   ProgressivoModifica, CodiceCampoModificato," &
	   "                   ValoreSIDVecchio, ValoreSIDNuovo," &
	   "                   ValoreStringaVecchio, ValoreStringaNuovo)" &
	   "                   values(@SIDOrganizzazioneCorrente" & NomeCursoreChiamate & ", @AnnoRiferimentoCorrente" & NomeCursoreChiamate & ", @NumeroChiamataCorrente" & NomeCursoreChiamate & "," &
	   "                   @UltimoProgressivoModificaCorrente" & NomeCursoreChiamate & " + 1, " & CByte(CodiceCampoStoricoChiamataSospensioneNote).ToString & "," &
	   "                   0x0, 0x0," &
	   "                   @NoteSospensioneCorrenti" & NomeCursoreChiamate & ", '')" &
	   "               end" &
	   "             update StoricoChiamate" &
	   "               set SIDSospensione = null," &
	   "                 Datasospensione = null," &
	   "                 SIDOperatoreSospensione = null," &
	   "                 NoteSospensione = null," &
	   "                 UltimoProgressivoModifica = UltimoProgressivoModifica + 1" &
	   "               where SIDOrganizzazione = @SIDOrganizzazioneCorrente" & NomeCursoreChiamate &
	   "                 and AnnoRiferimento = @AnnoRiferimentoCorrente" & NomeCursoreChiamate &
	   "                 and NumeroChiamata = @NumeroChiamataCorrente" & NomeCursoreChiamate &
	   "           end" &
	   "       end" &
	   "     else" &
	   "       begin" &
	   "         insert into StoricoChiamateLogModifiche(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata," &
	   "           ProgressivoModifica, DataModifica, SIDOperatoreModifica)" &
	   "           values(@SIDOrganizzazioneCorrente" & NomeCursoreChiamate & ", @AnnoRiferimentoCorrente" & NomeCursoreChiamate & ", @NumeroChiamataCorrente" & NomeCursoreChiamate & "," &
	   "           @UltimoProgressivoModificaCorrente" & NomeCursoreChiamate & " + 1, @DataChiusuraCorrente" & NomeCursoreChiamate & ", @SIDOperatoreChiusuraCorrente" & NomeCursoreChiamate & ")" &
	   "         insert into StoricoChiamateLogModificheValori(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata," &
	   "           ProgressivoModifica, CodiceCampoModificato," &
	   "           ValoreSIDVecchio, ValoreSIDNuovo," &
	   "           ValoreStringaVecchio, ValoreStringaNuovo)" &
	   "           values(@SIDOrganizzazioneCorrente" & NomeCursoreChiamate & ", @AnnoRiferimentoCorrente" & NomeCursoreChiamate & ", @NumeroChiamataCorrente" & NomeCursoreChiamate & "," &
	   "           @UltimoProgressivoModificaCorrente" & NomeCursoreChiamate & " + 1, " & CByte(CodiceCampoStoricoChiamataSospensioneSID).ToString & "," &
	   "           0x0, 0x0," &
	   "           @SIDSospensioneCorrente" & NomeCursoreChiamate & ", '" & GUID_NULLO_internal.ToString & "')" &
	   "         if ltrim(rtrim(@NoteSospensioneCorrenti" & NomeCursoreChiamate & ")) <> ''" &
	   "           begin" &
	   "             insert into StoricoChiamateLogModificheValori(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata," &
	   "               ProgressivoModifica, CodiceCampoModificato," &
	   "               ValoreSIDVecchio, ValoreSIDNuovo," &
	   "               ValoreStringaVecchio, ValoreStringaNuovo)" &
	   "               values(@SIDOrganizzazioneCorrente" & NomeCursoreChiamate & ", @AnnoRiferimentoCorrente" & NomeCursoreChiamate & ", @NumeroChiamataCorrente" & NomeCursoreChiamate & "," &
	   "               @UltimoProgressivoModificaCorrente" & NomeCursoreChiamate & " + 1, " & CByte(CodiceCampoStoricoChiamataSospensioneNote).ToString & "," &
	   "               0x0, 0x0," &
	   "               @NoteSospensioneCorrenti" & NomeCursoreChiamate & ", '')" &
	   "           end" &
	   "         update StoricoChiamate " &
	   "           set SIDSospensione = null," &
	   "             DataSospensione = null," &
	   "             SIDOperatoreSospensione = null," &
	   "             NoteSospensione = null," &
	   "             UltimoProgressivoModifica = UltimoProgressivoModifica + 1," &
	   "             UltimoProgressivoSospensione = 1" &
	   "           where SIDOrganizzazione = @SIDOrganizzazioneCorrente" & NomeCursoreChiamate & " " &
	   "             and AnnoRiferimento = @AnnoRiferimentoCorrente" & NomeCursoreChiamate & " " &
	   "             and NumeroChiamata = @NumeroChiamataCorrente" & NomeCursoreChiamate & " " &
	   "         insert into StoricoChiamatePeriodiSospensione(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, ProgressivoSospensione," &
	   "           SIDSospensione, DataSospensione, DataRiattivazione, SIDOperatoreSospensione, SIDOperatoreRiattivazione)" &
	   "           values(@SIDOrganizzazioneCorrente" & NomeCursoreChiamate & ", @AnnoRiferimentoCorrente" & NomeCursoreChiamate & "," &
	   "           @NumeroChiamataCorrente" & NomeCursoreChiamate & ", 1," &
	   "           @SIDSospensioneCorrente" & NomeCursoreChiamate & ", @DataSospensioneCorrente" & NomeCursoreChiamate & "," &
	   "           @DataChiusuraCorrente" & NomeCursoreChiamate & ", @SIDOperatoreSospensioneCorrente" & NomeCursoreChiamate & "," &
	   "           @SIDOperatoreChiusuraCorrente" & NomeCursoreChiamate & ")" &
	   "       end" &
	   "     fetch next from CursoreStoricoChiamate" & NomeCursoreChiamate &
	   "       into @SIDOrganizzazioneCorrente" & NomeCursoreChiamate & ", @AnnoRiferimentoCorrente" & NomeCursoreChiamate & ", @NumeroChiamataCorrente" & NomeCursoreChiamate & "," &
	   "       @DataSospensioneCorrente" & NomeCursoreChiamate & ", @SIDSospensioneCorrente" & NomeCursoreChiamate & ", @SIDOperatoreSospensioneCorrente" & NomeCursoreChiamate & ", @NoteSospensioneCorrenti" & NomeCursoreChiamate & "," &
	   "       @DataChiusuraCorrente" & NomeCursoreChiamate & ", @SIDOperatoreChiusuraCorrente" & NomeCursoreChiamate & "," &
	   "       @UltimoProgressivoSospensioneCorrente" & NomeCursoreChiamate & ", @UltimoProgressivoModificaCorrente" & NomeCursoreChiamate &
	   "   end" &
	   " close CursoreStoricoChiamate" & NomeCursoreChiamate &
	   " deallocate CursoreStoricoChiamate" & NomeCursoreChiamate

	' Example for the third branch: a call with UltimoProgressivoSospensione 0 and
	' UltimoProgressivoModifica 2, suspended at S and closed at C, gets log row 3 dated C by the
	' closing operator and value rows numbered 3. The call ends with counter 3 and
	' UltimoProgressivoSospensione 1, and a period row 1 runs from S to C. In the first branch, a
	' call with counter 2 and open period 4 gets the same log rows, and period 4 is closed at C.
	Return ResultString
End Function

''' <summary>
''' Renames SIDGuasto in StoricoChiamate to SIDTipoProblema1, in line with the rename of TipiGuasto.
''' sp_rename fails if the column has already been renamed, so this can run only once.
''' </summary>
Public Function ScriptIniziale_35SP0_RinominaColonneInStoricoChiamate() As String
	' After this rename and the TipiGuasto rename, StoricoChiamate and TipiProblema1 both use the
	' column name SIDTipoProblema1 for the same identifier. This text runs no statement on
	' TipiProblema1, so the two renames can run in either order.
	Dim ResultString As String = ""

	' As in the other sp_rename calls, the first argument is the schema-qualified 'table.column'
	' path and the second is only the new column name. The caution message that sp_rename prints
	' is not an error and does not stop the text.
	ResultString &= " " & _
	   "EXECUTE sp_rename 'dbo.StoricoChiamate.SIDGuasto', 'SIDTipoProblema1', 'COLUMN' " & vbCr

	Return ResultString
End Function

''' <summary>
''' Creates ConfigurazioneMailModelliMessaggio and turns the old e-mail switches into one row per
''' enabled message. Organisation rows are written only where InviaMailInserimentoCarico = 1. They
''' are sent to a fixed address, with IndirizzoMailInserimentoCarico as TO, and SIDFornitore and
''' SIDContratto hold the same literal key. Contract rows leave TO, CC and BCC empty and all use one
''' literal SIDFornitore. Each suspension flag adds two rows, one for suspension and one for
''' reactivation, and both take the suspension HTML flag. A contract with all eight flags set gives
''' 1+1+1+1+2+2+1+1 = 10 rows. A flag that is 0 or null adds nothing, because "null = 1" is not
''' true. Every row gets TipoOggetto InfoApertura and starts with SwDisattivato,
''' SwSovrascriviInferiori and SwNonInviare at 0. Each CByte needs a value from 0 to 255 to match
''' tinyint; outside that range .NET raises an overflow before any SQL exists.
''' </summary>
Public Function ScriptIniziale_35SP0_CreazioneTabellaConfigurazioneMailModelliMessaggio() As String
	' ResultString gets one append that holds, in this order, all the declarations, the table with
	' its key and grants, and the two cursor loops. Every variable is declared at the top, so the
	' contract loop reuses the variables that the organisation loop filled. The table's grants
	' give select only to supervisors, a narrower set than the other tables created in this
	' module.
	Dim ResultString As String = ""
	' NomeCursore must be set before the append below, because every declared name is built from
	' it. Fetch assigns by position, so the contract cursor's select list of 42 columns and its
	' two fetch lists must stay in the same order. The same holds for the ten columns of the
	' organisation cursor.
	Dim NomeCursore As String

	' Both cursors and all the variables in this text share this suffix, so the organisation
	' cursor must be deallocated before the contract cursor is declared.
	NomeCursore = "_CreazioneTabellaConfigurazioneMailModelliMessaggio"

	' The organisation cursor is deallocated before the contract cursor is declared, and both
	' loops reuse the variables for organisation, format strings and modification data. In
	' contract rows these values therefore come from the Contratti row, not from its organisation.
	' Rows differ in the key through event, send type and SIDFornitore. So an insert can collide
	' only if Contratti holds two rows with the same organisation and SIDContratto.
	ResultString &= " " & _
	   "declare @SIDOrganizzazioneCorrente" & NomeCursore & " uniqueidentifier" &
	   " declare @InviaMailInserimentoCaricoCorrente" & NomeCursore & " bit" &
	   " declare @InviaMailInserimentoCaricoComeHTMLCorrente" & NomeCursore & " bit" &
	   " declare @IndirizzoMailInserimentoCaricoCorrente" & NomeCursore & " varchar(max)" &
	   " declare @TestoFallBackOggettoInserimentoCaricoCorrente" & NomeCursore & " varchar(max)" &
	   " declare @TestoFallBackMailInserimentoCaricoCorrente" & NomeCursore & " varchar(max)" &
	   " declare @StringaFallBackFormatoNumericoPerMailCorrente" & NomeCursore & " char(20)" &
	   " declare @StringaFallBackFormatoDataPerMailCorrente" & NomeCursore & " char(30)" &
	   " declare @SIDContrattoCorrente" & NomeCursore & " uniqueidentifier" &
	   " declare @InviaMailAperturaChiamataAUtenteCorrente" & NomeCursore & " bit" &
	   " declare @InviaMailAperturaChiamataAUtenteComeHTMLCorrente" & NomeCursore & " bit" &
	   " declare @TestoFallBackOggettoAperturaChiamataAUtenteCorrente" & NomeCursore & " varchar(max)" &
	   " declare @TestoFallBackMailAperturaChiamataAUtenteCorrente" & NomeCursore & " varchar(max)" &
	   " declare @InviaMailAperturaChiamataAGruppoSupportoCorrente" & NomeCursore & " bit" &
	   " declare @InviaMailAperturaChiamataAGruppoSupportoComeHTMLCorrente" & NomeCursore & " bit" &
	   " declare @TestoFallBackOggettoAperturaChiamataAGruppoSupportoCorrente" & NomeCursore & " varchar(max)" &
	   " declare @TestoFallBackMailAperturaChiamataAGruppoSupportoCorrente" & NomeCursore & " varchar(max)" &
	   " declare @InviaMailAssegnazioneChiamataAUtenteCorrente" & NomeCursore & " bit" &
	   " declare @InviaMailAssegnazioneChiamataAUtenteComeHTMLCorrente" & NomeCursore & " bit" &
	   " declare @TestoFallBackOggettoAssegnazioneChiamataAUtenteCorrente" & NomeCursore & " varchar(max)" &
	   " declare @TestoFallBackMailAssegnazioneChiamataAUtenteCorrente" & NomeCursore & " varchar(max)" &
	   " declare @InviaMailAssegnazioneChiamataAOperatoreCorrente" & NomeCursore & " bit" &
	   " declare @InviaMailAssegnazioneChiamataAOperatoreComeHTMLCorrente" & NomeCursore & " bit" &
	   " declare @TestoFallBackOggettoAssegnazioneChiamataAOperatoreCorrente" & NomeCursore & " varchar(max)" &
	   " declare @TestoFallBackMailAssegnazioneChiamataAOperatoreCorrente" & NomeCursore & " varchar(max)" &
	   " declare @InviaMailSospensioneChiamataAUtenteCorrente" & NomeCursore & " bit" &
	   " declare @InviaMailSospensioneChiamataAUtenteComeHTMLCorrente" & NomeCursore & " bit" &
	   " declare @TestoFallBackOggettoSospensioneChiamataAUtenteCorrente" & NomeCursore & " varchar(max)" &
	   " declare @TestoFallBackMailSospensioneChiamataAUtenteCorrente" & NomeCursore & " varchar(max)" &
	   " declare @TestoFallBackOggettoRiattivazioneChiamataAUtenteCorrente" & NomeCursore & " varchar(max)" &
	   " declare @TestoFallBackMailRiattivazioneChiamataAUtenteCorrente" & NomeCursore & " varchar(max)" &
	   " declare @InviaMailSospensioneChiamataAOperatoreCorrente" & NomeCursore & " bit" &
	   " declare @InviaMailSospensioneChiamataAOperatoreComeHTMLCorrente" & NomeCursore & " bit" &
	   " declare @TestoFallBackOggettoSospensioneChiamataAOperatoreCorrente" & NomeCursore & " varchar(max)" &
	   " declare @TestoFallBackMailSospensioneChiamataAOperatoreCorrente" & NomeCursore & " varchar(max)" &
	   " declare @TestoFallBackOggettoRiattivazioneChiamataAOperatoreCorrente" & NomeCursore & " varchar(max)" &
	   " declare @TestoFallBackMailRiattivazioneChiamataAOperatoreCorrente" & NomeCursore & " varchar(max)" &
	   " declare @InviaMailChiusuraChiamataAUtenteCorrente" & NomeCursore & " bit" &
	   " declare @InviaMailChiusuraChiamataAUtenteComeHTMLCorrente" & NomeCursore & " bit" &
	   " declare @TestoFallBackOggettoChiusuraChiamataAUtenteCorrente" & NomeCursore & " varchar(max)" &
	   " declare @TestoFallBackMailChiusuraChiamataAUtenteCorrente" & NomeCursore & " varchar(max)" &
	   " declare @InviaMailChiusuraChiamataAOperatoreCorrente" & NomeCursore & " bit" &
	   " declare @InviaMailChiusuraChiamataAOperatoreComeHTMLCorrente" & NomeCursore & " bit" &
	   " declare @TestoFallBackOggettoChiusuraChiamataAOperatoreCorrente" & NomeCursore & " varchar(max)" &
	   " declare @TestoFallBackMailChiusuraChiamataAOperatoreCorrente" & NomeCursore & " varchar(max)" &
	   " declare @SIDOperatoreModificaCorrente" & NomeCursore & " varbinary(85)" &
	   " declare @DataModificaCorrente" & NomeCursore & " datetime" &
	   " CREATE TABLE dbo.ConfigurazioneMailModelliMessaggio(" &
	   "   [TipoEvento] [tinyint] NOT NULL," &
	   "   [TipoInvio] [tinyint] NOT NULL," &
	   "   [TipoOggetto] [tinyint] NOT NULL," &
	   "   [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
	   "   [SIDFornitore] [uniqueidentifier] NOT NULL," &
	   "   [SIDContratto] [uniqueidentifier] NOT NULL," &
	   "   [SwDisattivato] [bit] NOT NULL," &
	   "   [SwSovrascriviInferiori] [bit] NOT NULL," &
	   "   [SwNonInviare] [bit] NOT NULL," &
	   "   [InviaComeHTML] [bit] NOT NULL," &
	   "   [IndirizzoTO] [nvarchar](max) NOT NULL," &
	   "   [IndirizzoCC] [nvarchar](max) NOT NULL," &
	   "   [IndirizzoCCN] [nvarchar](max) NOT NULL," &
	   "   [TestoFallBackOggetto] [nvarchar](max) NOT NULL," &
	   "   [TestoFallBackCorpo] [nvarchar](max) NOT NULL," &
	   "   [StringaFallBackFormatoNumerico] [nchar](20) NOT NULL," &
	   "   [StringaFallBackFormatoData] [nchar](30) NOT NULL," &
	   "   [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
	   "   [DataModifica] [datetime] NOT NULL" &
	   " ) ON [PRIMARY]" & vbCr &
	   " ALTER TABLE dbo.ConfigurazioneMailModelliMessaggio ADD CONSTRAINT" &
	   "  PK_ConfigurazioneMailModelliMessaggio PRIMARY KEY CLUSTERED" &
	   "  (" &
	   "		[TipoEvento] ASC," &
	   "		[TipoInvio] ASC," &
	   "		[TipoOggetto] ASC," &
	   "	  [SIDOrganizzazione] ASC," &
	   "	  [SIDFornitore] ASC," &
	   "	  [SIDContratto] ASC" &
	   "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & vbCr &
	   " grant view definition on [dbo].[ConfigurazioneMailModelliMessaggio] to [public]" & vbCr &
	   " grant select on [dbo].[ConfigurazioneMailModelliMessaggio] to [LanleRix Supervisors]" & vbCr &
	   " declare CursoreOrganizzazioni" & NomeCursore & " cursor for select" &
	   "   SIDOrganizzazione, InviaMailInserimentoCarico, InviaMailInserimentoCaricoComeHTML," &
	   "   IndirizzoMailInserimentoCarico, TestoFallBackOggettoInserimentoCarico, TestoFallBackMailInserimentoCarico," &
	   "   StringaFallBackFormatoNumericoPerMail, StringaFallBackFormatoDataPerMail," &
	   "   SIDOperatoreModifica, DataModifica" &
	   "   from Organizzazioni" &
	   " open CursoreOrganizzazioni" & NomeCursore &
	   " fetch next from CursoreOrganizzazioni" & NomeCursore & " into @SIDOrganizzazioneCorrente" & NomeCursore & "," &
	   "   @InviaMailInserimentoCaricoCorrente" & NomeCursore & ", @InviaMailInserimentoCaricoComeHTMLCorrente" & NomeCursore & "," &
	   "   @IndirizzoMailInserimentoCaricoCorrente" & NomeCursore & "," &
	   "   @TestoFallBackOggettoInserimentoCaricoCorrente" & NomeCursore & ", @TestoFallBackMailInserimentoCaricoCorrente" & NomeCursore & "," &
	   "   @StringaFallBackFormatoNumericoPerMailCorrente" & NomeCursore & ", @StringaFallBackFormatoDataPerMailCorrente" & NomeCursore & "," &
	   "   @SIDOperatoreModificaCorrente" & NomeCursore & ", @DataModificaCorrente" & NomeCursore &
	   " while @@fetch_status = 0" &
	   "   begin" &
	   "     if @InviaMailInserimentoCaricoCorrente" & NomeCursore & " = 1" &
	   "       insert into ConfigurazioneMailModelliMessaggio(" &
	   "         TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto," &
	   "         SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC," &
	   "         IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo," &
	   "         StringaFallBackFormatoNumerico, StringaFallBackFormatoData, SIDOperatoreModifica, DataModifica)" &
	   "         values (" &
	   "         " & CByte(TipoEventoEmailInfo_EventoInserimentoCarico).ToString & "," &
	   "         " & CByte(TipoInvioMessaggioEmail_SuIndirizzoFisso).ToString & "," &
	   "         " & CByte(TipoOggettoMessaggioEmail_InfoApertura).ToString & "," &
	   "         @SIDOrganizzazioneCorrente" & NomeCursore & ", '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'," &
	   "         0, 0, 0, @InviaMailInserimentoCaricoComeHTMLCorrente" & NomeCursore & ", @IndirizzoMailInserimentoCaricoCorrente" & NomeCursore & ", ''," &
	   "         '', @TestoFallBackOggettoInserimentoCaricoCorrente" & NomeCursore & ", @TestoFallBackMailInserimentoCaricoCorrente" & NomeCursore & "," &
	   "         @StringaFallBackFormatoNumericoPerMailCorrente" & NomeCursore & ", @StringaFallBackFormatoDataPerMailCorrente" & NomeCursore & ", @SIDOperatoreModificaCorrente" & NomeCursore & ", @DataModificaCorrente" & NomeCursore & ")" &
	   "     fetch next from CursoreOrganizzazioni" & NomeCursore & " into @SIDOrganizzazioneCorrente" & NomeCursore & "," &
	   "       @InviaMailInserimentoCaricoCorrente" & NomeCursore & ", @InviaMailInserimentoCaricoComeHTMLCorrente" & NomeCursore & "," &
	   "       @IndirizzoMailInserimentoCaricoCorrente" & NomeCursore & "," &
	   "       @TestoFallBackOggettoInserimentoCaricoCorrente" & NomeCursore & ", @TestoFallBackMailInserimentoCaricoCorrente" & NomeCursore & "," &
	   "       @StringaFallBackFormatoNumericoPerMailCorrente" & NomeCursore & ", @StringaFallBackFormatoDataPerMailCorrente" & NomeCursore & "," &
	   "       @SIDOperatoreModificaCorrente" & NomeCursore & ", @DataModificaCorrente" & NomeCursore &
	   "   end" &
	   " close CursoreOrganizzazioni" & NomeCursore &
	   " deallocate CursoreOrganizzazioni" & NomeCursore &
	   " declare CursoreContratti" & NomeCursore & " cursor for select" &
	   "     SIDOrganizzazione, SIDContratto," &
	   "     InviaMailAperturaChiamataAUtente, InviaMailAperturaChiamataAUtenteComeHTML," &
	   "     TestoFallBackOggettoAperturaChiamataAUtente, TestoFallBackMailAperturaChiamataAUtente," &
	   "     InviaMailAperturaChiamataAGruppoSupporto, InviaMailAperturaChiamataAGruppoSupportoComeHTML," &
	   "     TestoFallBackOggettoAperturaChiamataAGruppoSupporto, TestoFallBackMailAperturaChiamataAGruppoSupporto," &
	   "     InviaMailAssegnazioneChiamataAUtente, InviaMailAssegnazioneChiamataAUtenteComeHTML," &
	   "     TestoFallBackOggettoAssegnazioneChiamataAUtente, TestoFallBackMailAssegnazioneChiamataAUtente," &
	   "     InviaMailAssegnazioneChiamataAOperatore, InviaMailAssegnazioneChiamataAOperatoreComeHTML," &
	   "     TestoFallBackOggettoAssegnazioneChiamataAOperatore, TestoFallBackMailAssegnazioneChiamataAOperatore," &
	   "     InviaMailSospensioneChiamataAUtente, InviaMailSospensioneChiamataAUtenteComeHTML," &
	   "     TestoFallBackOggettoSospensioneChiamataAUtente, TestoFallBackMailSospensioneChiamataAUtente," &
	   "     TestoFallBackOggettoRiattivazioneChiamataAUtente, TestoFallBackMailRiattivazioneChiamataAUtente," &
	   "     InviaMailSospensioneChiamataAOperatore, InviaMailSospensioneChiamataAOperatoreComeHTML," &
	   "     TestoFallBackOggettoSospensioneChiamataAOperatore, TestoFallBackMailSospensioneChiamataAOperatore," &
	   "     TestoFallBackOggettoRiattivazioneChiamataAOperatore, TestoFallBackMailRiattivazioneChiamataAOperatore," &
	   "     InviaMailChiusuraChiamataAUtente, InviaMailChiusuraChiamataAUtenteComeHTML," &
	   "     TestoFallBackOggettoChiusuraChiamataAUtente, TestoFallBackMailChiusuraChiamataAUtente," &
	   "     InviaMailChiusuraChiamataAOperatore, InviaMailChiusuraChiamataAOperatoreComeHTML," &
	   "     TestoFallBackOggettoChiusuraChiamataAOperatore, TestoFallBackMailChiusuraChiamataAOperatore," &
	   "     StringaFallBackFormatoNumericoPerMail, StringaFallBackFormatoDataPerMail," &
	   "     SIDOperatoreModifica, DataModifica" &
	   "   from Contratti" &
	   " open CursoreContratti" & NomeCursore &
	   " fetch next from CursoreContratti" & NomeCursore & " into @SIDOrganizzazioneCorrente" & NomeCursore & ", @SIDContrattoCorrente" & NomeCursore & "," &
	   "   @InviaMailAperturaChiamataAUtenteCorrente" & NomeCursore & ", @InviaMailAperturaChiamataAUtenteComeHTMLCorrente" & NomeCursore & "," &
	   "   @TestoFallBackOggettoAperturaChiamataAUtenteCorrente" & NomeCursore & ", @TestoFallBackMailAperturaChiamataAUtenteCorrente" & NomeCursore & "," &
	   "   @InviaMailAperturaChiamataAGruppoSupportoCorrente" & NomeCursore & ", @InviaMailAperturaChiamataAGruppoSupportoComeHTMLCorrente" & NomeCursore & "," &
	   "   @TestoFallBackOggettoAperturaChiamataAGruppoSupportoCorrente" & NomeCursore & ", @TestoFallBackMailAperturaChiamataAGruppoSupportoCorrente" & NomeCursore & "," &
	   "   @InviaMailAssegnazioneChiamataAUtenteCorrente" & NomeCursore & ", @InviaMailAssegnazioneChiamataAUtenteComeHTMLCorrente" & NomeCursore & "," &
	   "   @TestoFallBackOggettoAssegnazioneChiamataAUtenteCorrente" & NomeCursore & ", @TestoFallBackMailAssegnazioneChiamataAUtenteCorrente" & NomeCursore & "," &
	   "   @InviaMailAssegnazioneChiamataAOperatoreCorrente" & NomeCursore & ", @InviaMailAssegnazioneChiamataAOperatoreComeHTMLCorrente" & NomeCursore & "," &
	   "   @TestoFallBackOggettoAssegnazioneChiamataAOperatoreCorrente" & NomeCursore & ", @TestoFallBackMailAssegnazioneChiamataAOperatoreCorrente" & NomeCursore & "," &
	   "   @InviaMailSospensioneChiamataAUtenteCorrente" & NomeCursore & ", @InviaMailSospensioneChiamataAUtenteComeHTMLCorrente" & NomeCursore & "," &
	   "   @TestoFallBackOggettoSospensioneChiamataAUtenteCorrente" & NomeCursore & ", @TestoFallBackMailSospensioneChiamataAUtenteCorrente" & NomeCursore & "," &
	   "   @TestoFallBackOggettoRiattivazioneChiamataAUtenteCorrente" & NomeCursore & ", @TestoFallBackMailRiattivazioneChiamataAUtenteCorrente" & NomeCursore & "," &
	   "   @InviaMailSospensioneChiamataAOperatoreCorrente" & NomeCursore & ", @InviaMailSospensioneChiamataAOperatoreComeHTMLCorrente" & NomeCursore & "," &
	   "   @TestoFallBackOggettoSospensioneChiamataAOperatoreCorrente" & NomeCursore & ", @TestoFallBackMailSospensioneChiamataAOperatoreCorrente" & NomeCursore & "," &
	   "   @TestoFallBackOggettoRiattivazioneChiamataAOperatoreCorrente" & NomeCursore & ", @TestoFallBackMailRiattivazioneChiamataAOperatoreCorrente" & NomeCursore & "," &
	   "   @InviaMailChiusuraChiamataAUtenteCorrente" & NomeCursore & ", @InviaMailChiusuraChiamataAUtenteComeHTMLCorrente" & NomeCursore & "," &
	   "   @TestoFallBackOggettoChiusuraChiamataAUtenteCorrente" & NomeCursore & ", @TestoFallBackMailChiusuraChiamataAUtenteCorrente" & NomeCursore & "," &
	   "   @InviaMailChiusuraChiamataAOperatoreCorrente" & NomeCursore & ", @InviaMailChiusuraChiamataAOperatoreComeHTMLCorrente" & NomeCursore & "," &
	   "   @TestoFallBackOggettoChiusuraChiamataAOperatoreCorrente" & NomeCursore & ", @TestoFallBackMailChiusuraChiamataAOperatoreCorrente" & NomeCursore & "," &
	   "   @StringaFallBackFormatoNumericoPerMailCorrente" & NomeCursore & ", @StringaFallBackFormatoDataPerMailCorrente" & NomeCursore & "," &
	   "   @SIDOperatoreModificaCorrente" & NomeCursore & ", @DataModificaCorrente" & NomeCursore &
	   " while @@fetch_status = 0" &
	   "   begin" &
	   "     if @InviaMailAperturaChiamataAUtenteCorrente" & NomeCursore & " = 1" &
	   "       insert into ConfigurazioneMailModelliMessaggio(" &
	   "         TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto," &
	   "         SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC," &
	   "         IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo," &
	   "         StringaFallBackFormatoNumerico, StringaFallBackFormatoData, SIDOperatoreModifica, DataModifica)" &
	   "         values (" &
	   "         " & CByte(TipoEventoEmailInfo_EventoAperturaChiamata).ToString & "," &
	   "         " & CByte(TipoInvioMessaggioEmail_All_Utente).ToString & "," &
	   "         " & CByte(TipoOggettoMessaggioEmail_InfoApertura).ToString & "," &
	   "         @SIDOrganizzazioneCorrente" & NomeCursore & ", '00000000-0000-0000-0000-000000000001', @SIDContrattoCorrente" & NomeCursore & "," &
	   "         0, 0, 0, @InviaMailAperturaChiamataAUtenteComeHTMLCorrente" & NomeCursore & ", '', ''," &
	   "         '', @TestoFallBackOggettoAperturaChiamataAUtenteCorrente" & NomeCursore & ", @TestoFallBackMailAperturaChiamataAUtenteCorrente" & NomeCursore & "," &
	   "         @StringaFallBackFormatoNumericoPerMailCorrente" & NomeCursore & ", @StringaFallBackFormatoDataPerMailCorrente" & NomeCursore & ", @SIDOperatoreModificaCorrente" & NomeCursore & ", @DataModificaCorrente" & NomeCursore & ")" &
	   "     if @InviaMailAperturaChiamataAGruppoSupportoCorrente" & NomeCursore & " = 1" &
	   "       insert into ConfigurazioneMailModelliMessaggio(" &
	   "         TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto," &
	   "         SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC," &
	   "         IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo," &
	   "         StringaFallBackFormatoNumerico, StringaFallBackFormatoData, SIDOperatoreModifica, DataModifica)" &
	   "         values (" &
	   "         " & CByte(TipoEventoEmailInfo_EventoAperturaChiamata).ToString & "," &
	   "         " & CByte(TipoInvioMessaggioEmail_All_GruppoSupporto).ToString & "," &
	   "         " & CByte(TipoOggettoMessaggioEmail_InfoApertura).ToString & "," &
	   "         @SIDOrganizzazioneCorrente" & NomeCursore & ", '00000000-0000-0000-0000-000000000001', @SIDContrattoCorrente" & NomeCursore & "," &
	   "         0, 0, 0, @InviaMailAperturaChiamataAGruppoSupportoComeHTMLCorrente" & NomeCursore & ", '', ''," &
	   "         '', @TestoFallBackOggettoAperturaChiamataAGruppoSupportoCorrente" & NomeCursore & ", @TestoFallBackMailAperturaChiamataAGruppoSupportoCorrente" & NomeCursore & "," &
	   "         @StringaFallBackFormatoNumericoPerMailCorrente" & NomeCursore & ", @StringaFallBackFormatoDataPerMailCorrente" & NomeCursore & ", @SIDOperatoreModificaCorrente" & NomeCursore & ", @DataModificaCorrente" & NomeCursore & ")" &
	   "     if @InviaMailAssegnazioneChiamataAUtenteCorrente" & NomeCursore & " = 1" &
	   "       insert into ConfigurazioneMailModelliMessaggio(" &
	   "         TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto," &
	   "         SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC," &
	   "         IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo," &
	   "         StringaFallBackFormatoNumerico, StringaFallBackFormatoData, SIDOperatoreModifica, DataModifica)" &
	   "         values (" &
	   "         " & CByte(TipoEventoEmailInfo_EventoAssegnazioneChiamata).ToString & "," &
	   "         " & CByte(TipoInvioMessaggioEmail_All_Utente).ToString & "," &
	   "         " & CByte(TipoOggettoMessaggioEmail_InfoApertura).ToString & "," &
	   "         @SIDOrganizzazioneCorrente" & NomeCursore & ", '00000000-0000-0000-0000-000000000001', @SIDContrattoCorrente" & NomeCursore & "," &
	   "         0, 0, 0, @InviaMailAssegnazioneChiamataAUtenteComeHTMLCorrente" & NomeCursore & ", '', ''," &
	   "         '', @TestoFallBackOggettoAssegnazioneChiamataAUtenteCorrente" & NomeCursore & ", @TestoFallBackMailAssegnazioneChiamataAUtenteCorrente" & NomeCursore & "," &
	   "         @StringaFallBackFormatoNumericoPerMailCorrente" & NomeCursore & ", @StringaFallBackFormatoDataPerMailCorrente" & NomeCursore & ", @SIDOperatoreModificaCorrente" & NomeCursore & ", @DataModificaCorrente" & NomeCursore & ")" &
	   "     if @InviaMailAssegnazioneChiamataAOperatoreCorrente" & NomeCursore & " = 1" &
	   "       insert into ConfigurazioneMailModelliMessaggio(" &
	   "         TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto," &
	   "         SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC," &
	   "         IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo," &
	   "         StringaFallBackFormatoNumerico, StringaFallBackFormatoData, SIDOperatoreModifica, DataModifica)" &
	   "         values (" &
	   "         " & CByte(TipoEventoEmailInfo_EventoAssegnazioneChiamata).ToString & "," &
	   "         " & CByte(TipoInvioMessaggioEmail_All_Operatori).ToString & "," &
	   "         " & CByte(TipoOggettoMessaggioEmail_InfoApertura).ToString & "," &
	   "         @SIDOrganizzazioneCorrente" & NomeCursore & ", '00000000-0000-0000-0000-000000000001', @SIDContrattoCorrente" & NomeCursore & "," &
	   "         0, 0, 0, @InviaMailAssegnazioneChiamataAOperatoreComeHTMLCorrente" & NomeCursore & ", '', ''," &
	   "         '', @TestoFallBackOggettoAssegnazioneChiamataAOperatoreCorrente" & NomeCursore & ", @TestoFallBackMailAssegnazioneChiamataAOperatoreCorrente" & NomeCursore & "," &
	   "         @StringaFallBackFormatoNumericoPerMailCorrente" & NomeCursore & ", @StringaFallBackFormatoDataPerMailCorrente" & NomeCursore & ", @SIDOperatoreModificaCorrente" & NomeCursore & ", @DataModificaCorrente" & NomeCursore & ")" &
	   "     if @InviaMailSospensioneChiamataAUtenteCorrente" & NomeCursore & " = 1" &
	   "       begin" &
	   "         insert into ConfigurazioneMailModelliMessaggio(" &
	   "           TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto," &
	   "         SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC," &
	   "           IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo," &
	   "           StringaFallBackFormatoNumerico, StringaFallBackFormatoData, SIDOperatoreModifica, DataModifica)" &
	   "           values (" &
	   "           " & CByte(TipoEventoEmailInfo_EventoSospensioneChiamata).ToString & "," &
	   "           " & CByte(TipoInvioMessaggioEmail_All_Utente).ToString & "," &
	   "           " & CByte(TipoOggettoMessaggioEmail_InfoApertura).ToString & "," &
	   "           @SIDOrganizzazioneCorrente" & NomeCursore & ", '00000000-0000-0000-0000-000000000001', @SIDContrattoCorrente" & NomeCursore & "," &
	   "           0, 0, 0, @InviaMailSospensioneChiamataAUtenteComeHTMLCorrente" & NomeCursore & ", '', ''," &
	   "           '', @TestoFallBackOggettoSospensioneChiamataAUtenteCorrente" & NomeCursore & ", @TestoFallBackMailSospensioneChiamataAUtenteCorrente" & NomeCursore & "," &
	   "           @StringaFallBackFormatoNumericoPerMailCorrente" & NomeCursore & ", @StringaFallBackFormatoDataPerMailCorrente" & NomeCursore & ", @SIDOperatoreModificaCorrente" & NomeCursore & ", @DataModificaCorrente" & NomeCursore & ")" &
	   "         insert into ConfigurazioneMailModelliMessaggio(" &
	   "           TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto," &
	   "           SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC," &
	   "           IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo," &
	   "           StringaFallBackFormatoNumerico, StringaFallBackFormatoData, SIDOperatoreModifica, DataModifica)" &
	   "           values (" &
	   "           " & CByte(TipoEventoEmailInfo_EventoRiattivazioneChiamata).ToString & "," &
	   "           " & CByte(TipoInvioMessaggioEmail_All_Utente).ToString & "," &
	   "           " & CByte(TipoOggettoMessaggioEmail_InfoApertura).ToString & "," &
	   "           @SIDOrganizzazioneCorrente" & NomeCursore & ", '00000000-0000-0000-0000-000000000001', @SIDContrattoCorrente" & NomeCursore & "," &
	   "           0, 0, 0, @InviaMailSospensioneChiamataAUtenteComeHTMLCorrente" & NomeCursore & ", '', ''," &
	   "           '', @TestoFallBackOggettoRiattivazioneChiamataAUtenteCorrente" & NomeCursore & ", @TestoFallBackMailRiattivazioneChiamataAUtenteCorrente" & NomeCursore & "," &
	   "           @StringaFallBackFormatoNumericoPerMailCorrente" & NomeCursore & ", @StringaFallBackFormatoDataPerMailCorrente" & NomeCursore & ", @SIDOperatoreModificaCorrente" & NomeCursore & ", @DataModificaCorrente" & NomeCursore & ")" &
	   "       end" &
	   "     if @InviaMailSospensioneChiamataAOperatoreCorrente" & NomeCursore & " = 1" &
	   "       begin" &
	   "         insert into ConfigurazioneMailModelliMessaggio(" &
	   "           TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto," &
	   "           SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC," &
	   "           IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo," &
	   "           StringaFallBackFormatoNumerico, StringaFallBackFormatoData, SIDOperatoreModifica, DataModifica)" &
	   "           values (" &
	   "           " & CByte(TipoEventoEmailInfo_EventoSospensioneChiamata).ToString & "," &
	   "           " & CByte(TipoInvioMessaggioEmail_All_Operatori).ToString & "," &
	   "           " & CByte(TipoOggettoMessaggioEmail_InfoApertura).ToString & "," &
	   "           @SIDOrganizzazioneCorrente" & NomeCursore & ", '00000000-0000-0000-0000-000000000001', @SIDContrattoCorrente" & NomeCursore & "," &
	   "           0, 0, 0, @InviaMailSospensioneChiamataAOperatoreComeHTMLCorrente" & NomeCursore & ", '', ''," &
	   "           '', @TestoFallBackOggettoSospensioneChiamataAOperatoreCorrente" & NomeCursore & ", @TestoFallBackMailSospensioneChiamataAOperatoreCorrente" & NomeCursore & "," &
	   "           @StringaFallBackFormatoNumericoPerMailCorrente" & NomeCursore & ", @StringaFallBackFormatoDataPerMailCorrente" & NomeCursore & ", @SIDOperatoreModificaCorrente" & NomeCursore & ", @DataModificaCorrente" & NomeCursore & ")" &
	   "         insert into ConfigurazioneMailModelliMessaggio(" &
	   "           TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto," &
	   "           SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC," &
	   "           IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo," &
	   "           StringaFallBackFormatoNumerico, StringaFallBackFormatoData, SIDOperatoreModifica, DataModifica)" &
	   "           values (" &
	   "           " & CByte(TipoEventoEmailInfo_EventoRiattivazioneChiamata).ToString & "," &
	   "           " & CByte(TipoInvioMessaggioEmail_All_Operatori).ToString & "," &
	   "           " & CByte(TipoOggettoMessaggioEmail_InfoApertura).ToString & "," &
	   "           @SIDOrganizzazioneCorrente" & NomeCursore & ", '00000000-0000-0000-0000-000000000001', @SIDContrattoCorrente" & NomeCursore & "," &
	   "           0, 0, 0, @InviaMailSospensioneChiamataAOperatoreComeHTMLCorrente" & NomeCursore & ", '', ''," &
	   "           '', @TestoFallBackOggettoRiattivazioneChiamataAOperatoreCorrente" & NomeCursore & ", @TestoFallBackMailRiattivazioneChiamataAOperatoreCorrente" & NomeCursore & "," &
	   "           @StringaFallBackFormatoNumericoPerMailCorrente" & NomeCursore & ", @StringaFallBackFormatoDataPerMailCorrente" & NomeCursore & ", @SIDOperatoreModificaCorrente" & NomeCursore & ", @DataModificaCorrente" & NomeCursore & ")" &
	   "       end" &
	   "     if @InviaMailChiusuraChiamataAUtenteCorrente" & NomeCursore & " = 1" &
	   "       insert into ConfigurazioneMailModelliMessaggio(" &
	   "         TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto," &
	   "         SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC," &
	   "         IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo," &
	   "         StringaFallBackFormatoNumerico, StringaFallBackFormatoData, SIDOperatoreModifica, DataModifica)" &
	   "         values (" &
	   "         " & CByte(TipoEventoEmailInfo_EventoChiusuraChiamata).ToString & "," &
	   "         " & CByte(TipoInvioMessaggioEmail_All_Utente).ToString & "," &
	   "         " & CByte(TipoOggettoMessaggioEmail_InfoApertura).ToString & "," &
	   "         @SIDOrganizzazioneCorrente" & NomeCursore & ", '00000000-0000-0000-0000-000000000001', @SIDContrattoCorrente" & NomeCursore & "," &
	   "         0, 0, 0, @InviaMailChiusuraChiamataAUtenteComeHTMLCorrente" & NomeCursore & ", '', ''," &
	   "         '', @TestoFallBackOggettoChiusuraChiamataAUtenteCorrente" & NomeCursore & ", @TestoFallBackMailChiusuraChiamataAUtenteCorrente" & NomeCursore & "," &
	   "         @StringaFallBackFormatoNumericoPerMailCorrente" & NomeCursore & ", @StringaFallBackFormatoDataPerMailCorrente" & NomeCursore & ", @SIDOperatoreModificaCorrente" & NomeCursore & ", @DataModificaCorrente" & NomeCursore & ")" &
	   "     if @InviaMailChiusuraChiamataAOperatoreCorrente" & NomeCursore & " = 1" &
	   "       insert into ConfigurazioneMailModelliMessaggio(" &
	   "         TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto," &
	   "         SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC," &
	   "         IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo," &
	   "         StringaFallBackFormatoNumerico, StringaFallBackFormatoData, SIDOperatoreModifica, DataModifica)" &
	   "         values (" &
	   "         " & CByte(TipoEventoEmailInfo_EventoChiusuraChiamata).ToString & "," &
	   "         " & CByte(TipoInvioMessaggioEmail_All_Operatori).ToString & "," &
	   "         " & CByte(TipoOggettoMessaggioEmail_InfoApertura).ToString & "," &
	   "         @SIDOrganizzazioneCorrente" & NomeCursore & ", '00000000-0000-0000-0000-000000000001', @SIDContrattoCorrente" & NomeCursore & "," &
	   "         0, 0, 0, @InviaMailChiusuraChiamataAOperatoreComeHTMLCorrente" & NomeCursore & ", '', ''," &
	   "         '', @TestoFallBackOggettoChiusuraChiamataAOperatoreCorrente" & NomeCursore & ", @TestoFallBackMailChiusuraChiamataAOperatoreCorrente" & NomeCursore & "," &
	   "         @StringaFallBackFormatoNumericoPerMailCorrente" & NomeCursore & ", @StringaFallBackFormatoDataPerMailCorrente" & NomeCursore & ", @SIDOperatoreModificaCorrente" & NomeCursore & ", @DataModificaCorrente" & NomeCursore & ")" &
	   "     fetch next from CursoreContratti" & NomeCursore & " into @SIDOrganizzazioneCorrente" & NomeCursore & ", @SIDContrattoCorrente" & NomeCursore & "," &
	   "       @InviaMailAperturaChiamataAUtenteCorrente" & NomeCursore & ", @InviaMailAperturaChiamataAUtenteComeHTMLCorrente" & NomeCursore & "," &
	   "       @TestoFallBackOggettoAperturaChiamataAUtenteCorrente" & NomeCursore & ", @TestoFallBackMailAperturaChiamataAUtenteCorrente" & NomeCursore & "," &
	   "       @InviaMailAperturaChiamataAGruppoSupportoCorrente" & NomeCursore & ", @InviaMailAperturaChiamataAGruppoSupportoComeHTMLCorrente" & NomeCursore & "," &
	   "       @TestoFallBackOggettoAperturaChiamataAGruppoSupportoCorrente" & NomeCursore & ", @TestoFallBackMailAperturaChiamataAGruppoSupportoCorrente" & NomeCursore & "," &
	   "       @InviaMailAssegnazioneChiamataAUtenteCorrente" & NomeCursore & ", @InviaMailAssegnazioneChiamataAUtenteComeHTMLCorrente" & NomeCursore & "," &
	   "       @TestoFallBackOggettoAssegnazioneChiamataAUtenteCorrente" & NomeCursore & ", @TestoFallBackMailAssegnazioneChiamataAUtenteCorrente" & NomeCursore & "," &
	   "       @InviaMailAssegnazioneChiamataAOperatoreCorrente" & NomeCursore & ", @InviaMailAssegnazioneChiamataAOperatoreComeHTMLCorrente" & NomeCursore & "," &
	   "       @TestoFallBackOggettoAssegnazioneChiamataAOperatoreCorrente" & NomeCursore & ", @TestoFallBackMailAssegnazioneChiamataAOperatoreCorrente" & NomeCursore & "," &
	   "       @InviaMailSospensioneChiamataAUtenteCorrente" & NomeCursore & ", @InviaMailSospensioneChiamataAUtenteComeHTMLCorrente" & NomeCursore & "," &
	   "       @TestoFallBackOggettoSospensioneChiamataAUtenteCorrente" & NomeCursore & ", @TestoFallBackMailSospensioneChiamataAUtenteCorrente" & NomeCursore & "," &
	   "       @TestoFallBackOggettoRiattivazioneChiamataAUtenteCorrente" & NomeCursore & ", @TestoFallBackMailRiattivazioneChiamataAUtenteCorrente" & NomeCursore & "," &
	   "       @InviaMailSospensioneChiamataAOperatoreCorrente" & NomeCursore & ", @InviaMailSospensioneChiamataAOperatoreComeHTMLCorrente" & NomeCursore & "," &
	   "       @TestoFallBackOggettoSospensioneChiamataAOperatoreCorrente" & NomeCursore & ", @TestoFallBackMailSospensioneChiamataAOperatoreCorrente" & NomeCursore & "," &
	   "       @TestoFallBackOggettoRiattivazioneChiamataAOperatoreCorrente" & NomeCursore & ", @TestoFallBackMailRiattivazioneChiamataAOperatoreCorrente" & NomeCursore & "," &
	   "       @InviaMailChiusuraChiamataAUtenteCorrente" & NomeCursore & ", @InviaMailChiusuraChiamataAUtenteComeHTMLCorrente" & NomeCursore & "," &
	   "       @TestoFallBackOggettoChiusuraChiamataAUtenteCorrente" & NomeCursore & ", @TestoFallBackMailChiusuraChiamataAUtenteCorrente" & NomeCursore & "," &
	   "       @InviaMailChiusuraChiamataAOperatoreCorrente" & NomeCursore & ", @InviaMailChiusuraChiamataAOperatoreComeHTMLCorrente" & NomeCursore & "," &
	   "       @TestoFallBackOggettoChiusuraChiamataAOperatoreCorrente" & NomeCursore & ", @TestoFallBackMailChiusuraChiamataAOperatoreCorrente" & NomeCursore & "," &
	   "       @StringaFallBackFormatoNumericoPerMailCorrente" & NomeCursore & ", @StringaFallBackFormatoDataPerMailCorrente" & NomeCursore & "," &
	   "       @SIDOperatoreModificaCorrente" & NomeCursore & ", @DataModificaCorrente" & NomeCursore &
	   "   end" &
	   " close CursoreContratti" & NomeCursore &
	   " deallocate CursoreContratti" & NomeCursore

	' Example: an organisation with InviaMailInserimentoCarico 1 adds one row, whatever its HTML
	' flag. A contract with only InviaMailSospensioneChiamataAOperatore set adds two operator
	' rows, suspension and reactivation, each with its own texts. Every target column is NOT NULL,
	' so a null text, address, format string or HTML flag makes the insert fail in any row whose
	' send flag is 1. Nothing is checked in rows whose flag is 0.
	Return ResultString
End Function

''' <summary>
''' Moves each link from StoricoChiamateChiamateFiglie into StoricoChiamateChiamateDipendenti, then
''' drops the old table, so this text can run only once. The roles are swapped. The child call
''' becomes the row's AnnoRiferimento and NumeroChiamata, and the former parent becomes the
''' dependent call. For example, child 40 of parent 15 becomes a row for call 40 whose dependent
''' call is 15. Both call-type columns get the same literal key. DataModifica and
''' SIDOperatoreModifica are the upgrade time and the login running it, not values taken from the
''' old links.
''' </summary>
Public Function ScriptIniziale_35SP0_TraduciChiamateFiglieInChiamateDipendenti() As String
	' ResultString gets one append: the declarations, the new table with its key and grants, the
	' cursor loop, and last the drop of the old table. The drop comes after the cursor is closed
	' and deallocated, so every old row has been read before the table is removed. Only five old
	' columns are read; any other data in StoricoChiamateChiamateFiglie is dropped along with the
	' table.
	Dim ResultString As String = ""
	Dim NomeCursore As String

	NomeCursore = "_TraduciChiamateFiglieInChiamateDipendenti"

	' The first fetch spells the cursor name in full rather than building it from NomeCursore. The
	' literal must stay equal to "CursoreStoricoChiamateFiglie" & NomeCursore, or the open and the
	' first fetch name different cursors.
	ResultString &= " " & _
	   "declare @SIDOrganizzazioneCorrente" & NomeCursore & " uniqueidentifier" &
	   " declare @AnnoRiferimentoCorrente" & NomeCursore & " smallint" &
	   " declare @NumeroChiamataCorrente" & NomeCursore & " int" &
	   " declare @AnnoRiferimentoChiamataFigliaCorrente" & NomeCursore & " smallint" &
	   " declare @NumeroChiamataFigliaCorrente" & NomeCursore & " int" &
	   " create table dbo.StoricoChiamateChiamateDipendenti(" &
	   "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
	   "	[SIDTipoChiamata] [uniqueidentifier] NOT NULL," &
	   "	[AnnoRiferimento] [smallint] NOT NULL," &
	   "	[NumeroChiamata] [int] NOT NULL," &
	   "	[SIDTipoChiamataChiamataDipendente] [uniqueidentifier] NOT NULL," &
	   "	[AnnoRiferimentoChiamataDipendente] [smallint] NOT NULL," &
	   "	[NumeroChiamataChiamataDipendente] [int] NOT NULL," &
	   "	[DataModifica] [datetime] NOT NULL," &
	   "	[SIDOperatoreModifica] [varbinary](85) NOT NULL" &
	   " ) ON [PRIMARY]" & vbCr &
	   " ALTER TABLE dbo.StoricoChiamateChiamateDipendenti ADD CONSTRAINT" &
	   "  PK_StoricoChiamateChiamateDipendenti PRIMARY KEY CLUSTERED" &
	   "  (" &
	   "  [SIDOrganizzazione] ASC," &
	   "  [SIDTipoChiamata] ASC," &
	   "  [AnnoRiferimento] ASC," &
	   "  [NumeroChiamata] ASC," &
	   "  [SIDTipoChiamataChiamataDipendente] ASC," &
	   "  [AnnoRiferimentoChiamataDipendente] ASC," &
	   "  [NumeroChiamataChiamataDipendente] ASC" &
	   "   ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & vbCr &
	   " grant view definition on [dbo].[StoricoChiamateChiamateDipendenti] to [public]" & vbCr &
	   " grant select on [dbo].[StoricoChiamateChiamateDipendenti] to [LanleRix Supervisors], [LanleRix Operators], [LanleRix CallCenter]" & vbCr &
	   " declare CursoreStoricoChiamateFiglie" & NomeCursore & " cursor" &
	   "   for select SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, AnnoRiferimentoChiamataFiglia, NumeroChiamataFiglia" &
	   "   from StoricoChiamateChiamateFiglie" &
	   " open CursoreStoricoChiamateFiglie" & NomeCursore &
	   " fetch next from CursoreStoricoChiamateFiglie_TraduciChiamateFiglieInChiamateDipendenti" &
	   "   into @SIDOrganizzazioneCorrente" & NomeCursore & ", @AnnoRiferimentoCorrente" & NomeCursore & ", @NumeroChiamataCorrente" & NomeCursore & "," &
	   "   @AnnoRiferimentoChiamataFigliaCorrente" & NomeCursore & ", @NumeroChiamataFigliaCorrente" & NomeCursore &
	   " while @@FETCH_STATUS = 0" &
	   "   begin" &
	   "     insert into StoricoChiamateChiamateDipendenti(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata," &
	   " 	     SIDTipoChiamataChiamataDipendente, AnnoRiferimentoChiamataDipendente, NumeroChiamataChiamataDipendente, DataModifica, SIDOperatoreModifica)" &
	   " 	     values(@SIDOrganizzazioneCorrente" & NomeCursore & ", '00000000-0000-0000-0000-000000000001', @AnnoRiferimentoChiamataFigliaCorrente" & NomeCursore & ", @NumeroChiamataFigliaCorrente" & NomeCursore & "," &
	   "       '00000000-0000-0000-0000-000000000001', @AnnoRiferimentoCorrente" & NomeCursore & ", @NumeroChiamataCorrente" & NomeCursore & "," &
	   "       GETDATE(), SUSER_SID())" &
	   " 	   fetch next from CursoreStoricoChiamateFiglie" & NomeCursore &
	   "       into @SIDOrganizzazioneCorrente" & NomeCursore & ", @AnnoRiferimentoCorrente" & NomeCursore & ", @NumeroChiamataCorrente" & NomeCursore & "," &
	   " 	     @AnnoRiferimentoChiamataFigliaCorrente" & NomeCursore & ", @NumeroChiamataFigliaCorrente" & NomeCursore &
	   "   end" &
	   " close CursoreStoricoChiamateFiglie" & NomeCursore &
	   " deallocate CursoreStoricoChiamateFiglie" & NomeCursore &
	   " drop table StoricoChiamateChiamateFiglie"

	' Example: if the old table holds children 7 and 8 of call 3 in one organisation, the new
	' table gets two rows, one for call 7 and one for call 8, each with call 3 as its dependent.
	' GETDATE() is evaluated for each insert, so rows can differ in DataModifica. Two old rows
	' with the same organisation, child and parent produce the same key, and the second insert
	' fails.
	Return ResultString
End Function

''' <summary>
''' Moves service groups owned by GUID_SISTEMA_internal to GUID_NULLO_internal. Other owners are
''' left as they are, and with no matching rows nothing changes.
''' </summary>
Public Function ScriptIniziale_35SP0_ModificaProprietarioNulloServiziEnterprise() As String
	' Both keys are written into the SQL by ToString when the function runs. Each appears in its
	' hyphenated text form, which SQL Server converts to uniqueidentifier both for the comparison
	' in the where clause and for the value assigned.
	Dim ResultString As String = ""

	' Only SIDPostazioneProprietario changes; the other columns of the moved rows keep their
	' values. Example: of three rows owned by GUID_SISTEMA_internal, GUID_NULLO_internal and a
	' third key, only the first changes, and it ends with the same owner as the second. A second
	' run finds no row with the old owner.
	ResultString &= " " & _
	   "update SEGruppiDiServiziServiziEnterprise" &
	   "   set SIDPostazioneProprietario = '" & GUID_NULLO_internal.ToString & "'" &
	   " where SIDPostazioneProprietario = '" & GUID_SISTEMA_internal.ToString & "'"

	Return ResultString
End Function

#End Region


End Module
