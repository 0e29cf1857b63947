''' <summary>
''' Holds the connector records: OpenConnector describes one installable connector package,
''' OpenConnectorTask describes one task a connector exposes with its schedule and ticket values,
''' and MessaggioMail is one mail message linked to a connector GUID. All three are structures, so
''' every assignment or by-value pass copies the whole record, and changing a property on a copy
''' leaves the original as it was. Constructors fix the identity and capability fields, which are
''' exposed read-only. The runtime state fields have setters. The five Placeholder classes at the
''' end derive from ElementoDatabaseGenerico; each tags itself with one TipoOggetto, an empty name
''' and creation version 2.5.0, and returns empty strings from every script member it overrides.
''' </summary>
<Serializable()> _
Public Structure OpenConnector
	''' <summary>
	''' Dim members of a Structure are Public in VB, so these backing fields can also be read and
	''' written directly from outside, not only through the properties below.
	''' </summary>
	Dim ConnectorGUID_internal As Guid
	Dim ConnectorVersion_internal As Version
	Dim Beta_internal As Boolean
	Dim ServiceName_internal As String
	Dim Description_internal As String
	Dim DownloadPath_internal As String
	Dim Filename_internal As String
	Dim InstallDirectory_internal As String
	Dim Manufacturer_internal As String
	Dim ManufacturerSite_internal As String
	Dim ManufacturerSiteShowAs_internal As String
	Dim MinimumDBVersion_internal As Version
	Dim MinimumDBConfiguration_internal As ConfigurazioneLanleRix
	Dim MinimumDBConfigurationIsMandatory_internal As Boolean
	Dim InstallAction_internal As OpenConnectorInstallAction
	Dim IsInstalled_internal As Boolean
	Dim IsDownloadable_internal As Boolean

	''' <summary>
	''' Parameters come in the order DownloadPath, InstallDirectory, Filename, which is not the
	''' order the fields are declared in, so positional callers must follow this signature. Every
	''' descriptive argument is copied as given, with no checks, so Nothing strings or versions stay
	''' Nothing.
	''' </summary>
	Public Sub New(ConnectorGUID As Guid, ConnectorVersion As Version, Beta As Boolean, ServiceName As String, Description As String, DownloadPath As String, InstallDirectory As String, Filename As String, Manufacturer As String, ManufacturerSite As String, ManufacturerSiteShowAs As String, MinimumDBVersion As Version, MinimumDBConfiguration As ConfigurazioneLanleRix, MinimumDBConfigurationIsMandatory As Boolean)
		Me.ConnectorGUID_internal = ConnectorGUID
		Me.ConnectorVersion_internal = ConnectorVersion
		Me.Beta_internal = Beta
		Me.ServiceName_internal = ServiceName
		Me.Description_internal = Description
		Me.DownloadPath_internal = DownloadPath
		Me.InstallDirectory_internal = InstallDirectory
		Me.Filename_internal = Filename
		Me.Manufacturer_internal = Manufacturer
		Me.ManufacturerSite_internal = ManufacturerSite
		Me.ManufacturerSiteShowAs_internal = ManufacturerSiteShowAs
		Me.MinimumDBVersion_internal = MinimumDBVersion
		Me.MinimumDBConfiguration_internal = MinimumDBConfiguration
		Me.MinimumDBConfigurationIsMandatory_internal = MinimumDBConfigurationIsMandatory
		' These three start values apply only through this constructor; the implicit parameterless
		' structure constructor leaves every field at its type default, with all strings and
		' Version fields Nothing.
		Me.IsInstalled_internal = False
		Me.IsDownloadable_internal = False
		Me.InstallAction_internal = OpenConnectorInstallAction.NIENTE
	End Sub

	Public ReadOnly Property ConnectorGUID As Guid
		Get
			ConnectorGUID = Me.ConnectorGUID_internal
		End Get
	End Property

	Public ReadOnly Property ConnectorVersion As Version
		Get
			ConnectorVersion = Me.ConnectorVersion_internal
		End Get
	End Property

	Public ReadOnly Property Beta As Boolean
		Get
			Beta = Me.Beta_internal
		End Get
	End Property

	''' <summary>
	''' Builds the key by putting the GUID text directly in front of the version text with no
	''' separator, so each version of the same connector gets its own key; for version 1.2, the key
	''' is the GUID string immediately followed by "1.2". ToString on a Nothing version throws, so
	''' this key needs a ConnectorVersion supplied through the constructor.
	''' </summary>
	Public ReadOnly Property UniqueKey As String
		Get
			UniqueKey = Me.ConnectorGUID_internal.ToString & Me.ConnectorVersion_internal.ToString
		End Get
	End Property

	Public ReadOnly Property ServiceName As String
		Get
			ServiceName = Me.ServiceName_internal
		End Get
	End Property

	Public ReadOnly Property Description As String
		Get
			Description = Me.Description_internal
		End Get
	End Property

	Public ReadOnly Property DownloadPath As String
		Get
			DownloadPath = Me.DownloadPath_internal
		End Get
	End Property

	Public ReadOnly Property Filename As String
		Get
			Filename = Me.Filename_internal
		End Get
	End Property

	Public ReadOnly Property InstallDirectory As String
		Get
			InstallDirectory = Me.InstallDirectory_internal
		End Get
	End Property

	Public ReadOnly Property Manufacturer As String
		Get
			Manufacturer = Me.Manufacturer_internal
		End Get
	End Property

	Public ReadOnly Property ManufacturerSite As String
		Get
			ManufacturerSite = Me.ManufacturerSite_internal
		End Get
	End Property

	Public ReadOnly Property ManufacturerSiteShowAs As String
		Get
			ManufacturerSiteShowAs = Me.ManufacturerSiteShowAs_internal
		End Get
	End Property

	Public ReadOnly Property MinimumDBVersion As Version
		Get
			MinimumDBVersion = Me.MinimumDBVersion_internal
		End Get
	End Property

	Public ReadOnly Property MinimumDBConfiguration As ConfigurazioneLanleRix
		Get
			MinimumDBConfiguration = Me.MinimumDBConfiguration_internal
		End Get
	End Property

	Public ReadOnly Property MinimumDBConfigurationIsMandatory As Boolean
		Get
			MinimumDBConfigurationIsMandatory = Me.MinimumDBConfigurationIsMandatory_internal
		End Get
	End Property

	''' <summary>
	''' InstallAction, IsInstalled and IsDownloadable are the only settable properties of
	''' OpenConnector. An item read out of a List or other collection is a copy, so a change made to
	''' it must be stored back to persist.
	''' </summary>
	Public Property InstallAction As OpenConnectorInstallAction
		Get
			InstallAction = Me.InstallAction_internal
		End Get
		Set(value As OpenConnectorInstallAction)
			Me.InstallAction_internal = value
		End Set
	End Property

	Public Property IsInstalled As Boolean
		Get
			IsInstalled = Me.IsInstalled_internal
		End Get
		Set(value As Boolean)
			Me.IsInstalled_internal = value
		End Set
	End Property

	Public Property IsDownloadable As Boolean
		Get
			IsDownloadable = Me.IsDownloadable_internal
		End Get
		Set(value As Boolean)
			Me.IsDownloadable_internal = value
		End Set
	End Property
End Structure

''' <summary>
''' Task descriptor with three groups of data: identity and capability flags fixed by the
''' constructor, a weekly schedule (start hour and minute, repeat interval, one switch per weekday,
''' next and last run time), and the Ticket values kept alongside the TaskCreatesATicket flag. The
''' capability flags gate exactly three properties: IsTaskScheduled, TicketProblemTitle and
''' TicketProblemDescription.
''' </summary>
<Serializable()> _
Public Structure OpenConnectorTask
	Dim TaskCode_internal As Integer
	Dim TaskUniqueKey_internal As String
	Dim TaskDescription_internal As String
	Dim IsTaskRunning_internal As Boolean
	Dim TaskMustRunAlone_internal As Boolean
	Dim IsTaskSchedulable_internal As Boolean
	Dim TaskCreatesATicket_internal As Boolean
	Dim IsTicketTitleCustomizable_internal As Boolean
	Dim IsTicketDescriptionCustomizable_internal As Boolean
	Dim IsTicketObjectCustomizable_internal As Boolean
	Dim IsTicketContactCustomizable_internal As Boolean
	Dim IsTaskEnabled_internal As Boolean
	Dim IsTaskScheduled_internal As Boolean
	Dim TaskStartTimeHour_internal As Integer
	Dim TaskStartTimeMinute_internal As Integer
	Dim TaskRepeatEvery_internal As Integer
	Dim TaskNextRunTime_internal As Date
	Dim TaskLastRunTime_internal As Date
	Dim TaskSwMon_internal As Boolean
	Dim TaskSwTue_internal As Boolean
	Dim TaskSwWed_internal As Boolean
	Dim TaskSwThu_internal As Boolean
	Dim TaskSwFri_internal As Boolean
	Dim TaskSwSat_internal As Boolean
	Dim TaskSwSun_internal As Boolean
	Dim TicketSIDOrganizzazione_internal As Guid
	Dim TicketSIDTipoChiamata_internal As Guid
	Dim TicketSIDTipoProblema1_internal As Guid
	Dim TicketSIDTipoProblema2_internal As Guid
	Dim TicketSIDTipoProblema3_internal As Guid
	Dim TicketTipoOggetto_internal As TipoOggettoChiamata
	Dim TicketSIDOggetto_internal As Guid
	Dim TicketTipoPostazioneContatto_internal As TipoContattoChiamata
	Dim TicketSIDPostazioneContatto_internal As Guid
	Dim TicketAlternativeContactName_internal As String
	Dim TicketAlternativeContactPhone_internal As String
	Dim TicketAlternativeContactEMail_internal As String
	Dim TicketAlternativeContactAddress_internal As String
	Dim TicketAlternativeContactNotes_internal As String
	Dim TicketProblemTitle_internal As String
	Dim TicketProblemDescription_internal As String
	Dim TicketSIDTipoGruppoSupporto1_internal As Guid
	Dim TicketSIDTipoGruppoSupporto2_internal As Guid
	Dim TicketSIDGruppoSupporto_internal As Guid
	Dim TicketSIDFornitoreSupporto_internal As Guid
	Dim TicketSIDContratto_internal As Guid
	Dim TicketSIDPriorità_internal As Guid
	Dim TicketSIDCopertura_internal As Guid

	''' <summary>
	''' Sub New without a modifier is Public in a Structure. Schedule and ticket fields are left at
	''' their defaults. A new task is therefore disabled, not scheduled, starts at 00:00 with
	''' TaskRepeatEvery 0, and has no weekday selected. Every ticket GUID is Guid.Empty.
	''' </summary>
	Sub New(TaskCode As Integer, TaskUniqueKey As String, TaskDescription As String, IsTaskSchedulable As Boolean, TaskMustRunAlone As Boolean, TaskCreatesATicket As Boolean, IsTicketTitleCustomizable As Boolean, IsTicketDescriptionCustomizable As Boolean, IsTicketObjectCustomizable As Boolean, IsTicketContactCustomizable As Boolean)
		Me.TaskCode_internal = TaskCode
		Me.TaskUniqueKey_internal = TaskUniqueKey
		Me.IsTaskRunning_internal = False
		Me.TaskMustRunAlone_internal = TaskMustRunAlone
		Me.TaskDescription_internal = TaskDescription
		Me.IsTaskSchedulable_internal = IsTaskSchedulable
		Me.TaskCreatesATicket_internal = TaskCreatesATicket
		Me.IsTicketTitleCustomizable_internal = IsTicketTitleCustomizable
		Me.IsTicketDescriptionCustomizable_internal = IsTicketDescriptionCustomizable
		Me.IsTicketObjectCustomizable_internal = IsTicketObjectCustomizable
		Me.IsTicketContactCustomizable_internal = IsTicketContactCustomizable
		' Next run time starts at the shared Modulo_Comune.DATA_DUMMY_internal value, while
		' TaskLastRunTime keeps the Date default, so a fresh task's two run times hold different
		' initial values.
		Me.TaskNextRunTime_internal = Modulo_Comune.DATA_DUMMY_internal
		' The alternative contact texts start as String.Empty so they are not Nothing after
		' construction. TicketProblemTitle_internal and TicketProblemDescription_internal are not
		' initialized here, so they read as Nothing until set when their customizable flag is
		' True.
		Me.TicketAlternativeContactName_internal = String.Empty
		Me.TicketAlternativeContactPhone_internal = String.Empty
		Me.TicketAlternativeContactEMail_internal = String.Empty
		Me.TicketAlternativeContactAddress_internal = String.Empty
		Me.TicketAlternativeContactNotes_internal = String.Empty
	End Sub

	''' <summary>
	''' The upper-case properties expose values fixed at construction and have no setters.
	''' </summary>
	Public ReadOnly Property TASK_CODE As Integer
		Get
			TASK_CODE = Me.TaskCode_internal
		End Get
	End Property

	Public ReadOnly Property TASK_UNIQUE_KEY As String
		Get
			TASK_UNIQUE_KEY = Me.TaskUniqueKey_internal
		End Get
	End Property

	Public ReadOnly Property TASK_DESCRIPTION As String
		Get
			TASK_DESCRIPTION = Me.TaskDescription_internal
		End Get
	End Property

	Public ReadOnly Property TASK_MUST_RUN_ALONE As Boolean
		Get
			TASK_MUST_RUN_ALONE = Me.TaskMustRunAlone_internal
		End Get
	End Property

	Public ReadOnly Property IS_TASK_SCHEDULABLE As Boolean
		Get
			IS_TASK_SCHEDULABLE = Me.IsTaskSchedulable_internal
		End Get
	End Property

	Public ReadOnly Property TASK_CREATES_A_TICKET As Boolean
		Get
			TASK_CREATES_A_TICKET = Me.TaskCreatesATicket_internal
		End Get
	End Property

	Public ReadOnly Property IS_TICKET_TITLE_CUSTOMIZABLE As Boolean
		Get
			IS_TICKET_TITLE_CUSTOMIZABLE = Me.IsTicketTitleCustomizable_internal
		End Get
	End Property

	Public ReadOnly Property IS_TICKET_DESCRIPTION_CUSTOMIZABLE As Boolean
		Get
			IS_TICKET_DESCRIPTION_CUSTOMIZABLE = Me.IsTicketDescriptionCustomizable_internal
		End Get
	End Property

	Public ReadOnly Property IS_TICKET_OBJECT_CUSTOMIZABLE As Boolean
		Get
			IS_TICKET_OBJECT_CUSTOMIZABLE = Me.IsTicketObjectCustomizable_internal
		End Get
	End Property

	Public ReadOnly Property IS_TICKET_CONTACT_CUSTOMIZABLE As Boolean
		Get
			IS_TICKET_CONTACT_CUSTOMIZABLE = Me.IsTicketContactCustomizable_internal
		End Get
	End Property

	Public Property IsTaskEnabled As Boolean
		Get
			IsTaskEnabled = Me.IsTaskEnabled_internal
		End Get
		Set(value As Boolean)
			Me.IsTaskEnabled_internal = value
		End Set
	End Property

	''' <summary>
	''' Only the constructor sets this, to False; after that it holds whatever callers assign.
	''' </summary>
	Public Property IsTaskRunning As Boolean
		Get
			IsTaskRunning = Me.IsTaskRunning_internal
		End Get
		Set(value As Boolean)
			Me.IsTaskRunning_internal = value
		End Set
	End Property

	''' <summary>
	''' Stored as given; the setter does not derive it from the start time, repeat interval or
	''' weekday switches.
	''' </summary>
	Public Property TaskNextRunTime As Date
		Get
			TaskNextRunTime = Me.TaskNextRunTime_internal
		End Get
		Set(value As Date)
			Me.TaskNextRunTime_internal = value
		End Set
	End Property

	Public Property TaskLastRunTime As Date
		Get
			TaskLastRunTime = Me.TaskLastRunTime_internal
		End Get
		Set(value As Date)
			Me.TaskLastRunTime_internal = value
		End Set
	End Property

	''' <summary>
	''' Gated by IS_TASK_SCHEDULABLE, which cannot change after construction. For a non-schedulable
	''' task the getter returns False and the setter stores False whatever is passed, so such a task
	''' never reports being scheduled. For a schedulable task the stored value passes through
	''' unchanged.
	''' </summary>
	Public Property IsTaskScheduled As Boolean
		Get
			If Me.IS_TASK_SCHEDULABLE = True Then
				IsTaskScheduled = Me.IsTaskScheduled_internal
			Else
				IsTaskScheduled = False
			End If
		End Get
		Set(value As Boolean)
			If Me.IS_TASK_SCHEDULABLE = True Then
				Me.IsTaskScheduled_internal = value
			Else
				Me.IsTaskScheduled_internal = False
			End If
		End Set
	End Property

	''' <summary>
	''' Combines the separately stored hour and minute into a TimeSpan with zero seconds. The setter
	''' keeps only the Hours and Minutes components and drops days, seconds and milliseconds:
	''' setting 1.02:30:45 stores hour 2 and minute 30, and reading back gives 02:30:00.
	''' </summary>
	Public Property TaskStartTime As TimeSpan
		Get
			TaskStartTime = New TimeSpan(Me.TaskStartTimeHour, Me.TaskStartTimeMinute, 0)
		End Get
		Set(value As TimeSpan)
			Me.TaskStartTimeHour_internal = value.Hours
			Me.TaskStartTimeMinute_internal = value.Minutes
		End Set
	End Property

	''' <summary>
	''' The hour and minute setters accept any integer. TimeSpan normalizes out-of-range parts, so
	''' hour 25 with minute 0 reads back through TaskStartTime as 1.01:00:00, and minute 90 at hour
	''' 0 reads back as 01:30:00.
	''' </summary>
	Public Property TaskStartTimeHour As Integer
		Get
			TaskStartTimeHour = Me.TaskStartTimeHour_internal
		End Get
		Set(value As Integer)
			Me.TaskStartTimeHour_internal = value
		End Set
	End Property

	Public Property TaskStartTimeMinute As Integer
		Get
			TaskStartTimeMinute = Me.TaskStartTimeMinute_internal
		End Get
		Set(value As Integer)
			Me.TaskStartTimeMinute_internal = value
		End Set
	End Property

	''' <summary>
	''' Starts at 0; no unit or range is enforced here.
	''' </summary>
	Public Property TaskRepeatEvery As Integer
		Get
			TaskRepeatEvery = Me.TaskRepeatEvery_internal
		End Get
		Set(value As Integer)
			Me.TaskRepeatEvery_internal = value
		End Set
	End Property

	''' <summary>
	''' There is one switch per weekday, and all are False after construction; nothing here requires
	''' at least one to be set before the task is scheduled.
	''' </summary>
	Public Property TaskSwMon As Boolean
		Get
			TaskSwMon = Me.TaskSwMon_internal
		End Get
		Set(value As Boolean)
			Me.TaskSwMon_internal = value
		End Set
	End Property

	Public Property TaskSwTue As Boolean
		Get
			TaskSwTue = Me.TaskSwTue_internal
		End Get
		Set(value As Boolean)
			Me.TaskSwTue_internal = value
		End Set
	End Property

	Public Property TaskSwWed As Boolean
		Get
			TaskSwWed = Me.TaskSwWed_internal
		End Get
		Set(value As Boolean)
			Me.TaskSwWed_internal = value
		End Set
	End Property

	Public Property TaskSwThu As Boolean
		Get
			TaskSwThu = Me.TaskSwThu_internal
		End Get
		Set(value As Boolean)
			Me.TaskSwThu_internal = value
		End Set
	End Property

	Public Property TaskSwFri As Boolean
		Get
			TaskSwFri = Me.TaskSwFri_internal
		End Get
		Set(value As Boolean)
			Me.TaskSwFri_internal = value
		End Set
	End Property

	Public Property TaskSwSat As Boolean
		Get
			TaskSwSat = Me.TaskSwSat_internal
		End Get
		Set(value As Boolean)
			Me.TaskSwSat_internal = value
		End Set
	End Property

	Public Property TaskSwSun As Boolean
		Get
			TaskSwSun = Me.TaskSwSun_internal
		End Get
		Set(value As Boolean)
			Me.TaskSwSun_internal = value
		End Set
	End Property

	''' <summary>
	''' Ticket GUID properties are plain pass-throughs with no validation; an unset one holds
	''' Guid.Empty.
	''' </summary>
	Public Property TicketSIDOrganizzazione As Guid
		Get
			TicketSIDOrganizzazione = Me.TicketSIDOrganizzazione_internal
		End Get
		Set(value As Guid)
			Me.TicketSIDOrganizzazione_internal = value
		End Set
	End Property

	Public Property TicketSIDTipoChiamata As Guid
		Get
			TicketSIDTipoChiamata = Me.TicketSIDTipoChiamata_internal
		End Get
		Set(value As Guid)
			Me.TicketSIDTipoChiamata_internal = value
		End Set
	End Property

	Public Property TicketSIDTipoProblema1 As Guid
		Get
			TicketSIDTipoProblema1 = Me.TicketSIDTipoProblema1_internal
		End Get
		Set(value As Guid)
			Me.TicketSIDTipoProblema1_internal = value
		End Set
	End Property

	Public Property TicketSIDTipoProblema2 As Guid
		Get
			TicketSIDTipoProblema2 = Me.TicketSIDTipoProblema2_internal
		End Get
		Set(value As Guid)
			Me.TicketSIDTipoProblema2_internal = value
		End Set
	End Property

	Public Property TicketSIDTipoProblema3 As Guid
		Get
			TicketSIDTipoProblema3 = Me.TicketSIDTipoProblema3_internal
		End Get
		Set(value As Guid)
			Me.TicketSIDTipoProblema3_internal = value
		End Set
	End Property

	''' <summary>
	''' TicketTipoOggetto and TicketSIDOggetto are stored and returned whatever
	''' IS_TICKET_OBJECT_CUSTOMIZABLE says, unlike the title and description properties.
	''' </summary>
	Public Property TicketTipoOggetto As TipoOggettoChiamata
		Get
			TicketTipoOggetto = Me.TicketTipoOggetto_internal
		End Get
		Set(value As TipoOggettoChiamata)
			Me.TicketTipoOggetto_internal = value
		End Set
	End Property


	Public Property TicketSIDOggetto As Guid
		Get
			TicketSIDOggetto = Me.TicketSIDOggetto_internal
		End Get
		Set(value As Guid)
			Me.TicketSIDOggetto_internal = value
		End Set
	End Property

	''' <summary>
	''' Likewise, the contact type, contact GUID and the alternative contact texts below do not
	''' consult IS_TICKET_CONTACT_CUSTOMIZABLE; assigning Nothing to an alternative contact text
	''' stores Nothing.
	''' </summary>
	Public Property TicketTipoPostazioneContatto As TipoContattoChiamata
		Get
			TicketTipoPostazioneContatto = Me.TicketTipoPostazioneContatto_internal
		End Get
		Set(value As TipoContattoChiamata)
			Me.TicketTipoPostazioneContatto_internal = value
		End Set
	End Property

	Public Property TicketSIDPostazioneContatto As Guid
		Get
			TicketSIDPostazioneContatto = Me.TicketSIDPostazioneContatto_internal
		End Get
		Set(value As Guid)
			Me.TicketSIDPostazioneContatto_internal = value
		End Set
	End Property

	Public Property TicketAlternativeContactName As String
		Get
			TicketAlternativeContactName = Me.TicketAlternativeContactName_internal
		End Get
		Set(value As String)
			Me.TicketAlternativeContactName_internal = value
		End Set
	End Property

	Public Property TicketAlternativeContactPhone As String
		Get
			TicketAlternativeContactPhone = Me.TicketAlternativeContactPhone_internal
		End Get
		Set(value As String)
			Me.TicketAlternativeContactPhone_internal = value
		End Set
	End Property

	Public Property TicketAlternativeContactEMail As String
		Get
			TicketAlternativeContactEMail = Me.TicketAlternativeContactEMail_internal
		End Get
		Set(value As String)
			Me.TicketAlternativeContactEMail_internal = value
		End Set
	End Property

	Public Property TicketAlternativeContactAddress As String
		Get
			TicketAlternativeContactAddress = Me.TicketAlternativeContactAddress_internal
		End Get
		Set(value As String)
			Me.TicketAlternativeContactAddress_internal = value
		End Set
	End Property

	Public Property TicketAlternativeContactNotes As String
		Get
			TicketAlternativeContactNotes = Me.TicketAlternativeContactNotes_internal
		End Get
		Set(value As String)
			Me.TicketAlternativeContactNotes_internal = value
		End Set
	End Property

	''' <summary>
	''' Gated by IS_TICKET_TITLE_CUSTOMIZABLE. When it is False, the getter returns String.Empty and
	''' the setter overwrites the field with String.Empty, discarding the value passed. When it is
	''' True, the stored value is returned as is, Nothing included.
	''' </summary>
	Public Property TicketProblemTitle As String
		Get
			If Me.IS_TICKET_TITLE_CUSTOMIZABLE = True Then
				TicketProblemTitle = Me.TicketProblemTitle_internal
			Else
				TicketProblemTitle = String.Empty
			End If
		End Get
		Set(value As String)
			If Me.IS_TICKET_TITLE_CUSTOMIZABLE = True Then
				Me.TicketProblemTitle_internal = value
			Else
				Me.TicketProblemTitle_internal = String.Empty
			End If
		End Set
	End Property

	''' <summary>
	''' Same gating as TicketProblemTitle, driven by IS_TICKET_DESCRIPTION_CUSTOMIZABLE.
	''' </summary>
	Public Property TicketProblemDescription As String
		Get
			If Me.IS_TICKET_DESCRIPTION_CUSTOMIZABLE = True Then
				TicketProblemDescription = Me.TicketProblemDescription_internal
			Else
				TicketProblemDescription = String.Empty
			End If
		End Get
		Set(value As String)
			If Me.IS_TICKET_DESCRIPTION_CUSTOMIZABLE = True Then
				Me.TicketProblemDescription_internal = value
			Else
				Me.TicketProblemDescription_internal = String.Empty
			End If
		End Set
	End Property

	''' <summary>
	''' The support group, supplier, contract, priority and coverage GUIDs are stored independently.
	''' No property keeps TicketSIDTipoGruppoSupporto1, TicketSIDTipoGruppoSupporto2 and
	''' TicketSIDGruppoSupporto consistent with one another.
	''' </summary>
	Public Property TicketSIDTipoGruppoSupporto1 As Guid
		Get
			TicketSIDTipoGruppoSupporto1 = Me.TicketSIDTipoGruppoSupporto1_internal
		End Get
		Set(value As Guid)
			Me.TicketSIDTipoGruppoSupporto1_internal = value
		End Set
	End Property

	Public Property TicketSIDTipoGruppoSupporto2 As Guid
		Get
			TicketSIDTipoGruppoSupporto2 = Me.TicketSIDTipoGruppoSupporto2_internal
		End Get
		Set(value As Guid)
			Me.TicketSIDTipoGruppoSupporto2_internal = value
		End Set
	End Property


	Public Property TicketSIDGruppoSupporto As Guid
		Get
			TicketSIDGruppoSupporto = Me.TicketSIDGruppoSupporto_internal
		End Get
		Set(value As Guid)
			Me.TicketSIDGruppoSupporto_internal = value
		End Set
	End Property

	Public Property TicketSIDFornitoreSupporto As Guid
		Get
			TicketSIDFornitoreSupporto = Me.TicketSIDFornitoreSupporto_internal
		End Get
		Set(value As Guid)
			Me.TicketSIDFornitoreSupporto_internal = value
		End Set
	End Property

	Public Property TicketSIDContratto As Guid
		Get
			TicketSIDContratto = Me.TicketSIDContratto_internal
		End Get
		Set(value As Guid)
			Me.TicketSIDContratto_internal = value
		End Set
	End Property

	Public Property TicketSIDPriorità As Guid
		Get
			TicketSIDPriorità = Me.TicketSIDPriorità_internal
		End Get
		Set(value As Guid)
			Me.TicketSIDPriorità_internal = value
		End Set
	End Property

	Public Property TicketSIDCopertura As Guid
		Get
			TicketSIDCopertura = Me.TicketSIDCopertura_internal
		End Get
		Set(value As Guid)
			Me.TicketSIDCopertura_internal = value
		End Set
	End Property
End Structure

''' <summary>
''' Every property is read-only, so through properties the constructor is the only way to fill a
''' message. Recording a new send state such as DataOraUltimoInvio or SwMessaggioInviato means
''' building a new value. Unlike the two structures above, it carries no Serializable attribute.
''' </summary>
Public Structure MessaggioMail
	Dim GUIDConnettore_internal As Guid
	Dim DataOraCreazione_internal As Date
	Dim IndirizzoTO_internal As String
	Dim IndirizzoCC_internal As String
	Dim IndirizzoCCN_internal As String
	Dim OggettoMail_internal As String
	Dim TestoMail_internal As String
	Dim SwInviaComeHTML_internal As Boolean
	Dim DataOraUltimoInvio_internal As Date
	Dim SwMessaggioInviato_internal As Boolean
	Dim StringaErrore_internal As String

	''' <summary>
	''' Takes a value for every field, send state and error text included. Nothing is defaulted or
	''' checked here.
	''' </summary>
	Public Sub New(GUIDConnettore As Guid, DataOraCreazione As Date, IndirizzoTO As String, IndirizzoCC As String, IndirizzoCCN As String, OggettoMail As String, TestoMail As String, SwInviaComeHTML As Boolean, DataOraUltimoInvio As Date, SwMessaggioInviato As Boolean, StringaErrore As String)
		Me.GUIDConnettore_internal = GUIDConnettore
		Me.DataOraCreazione_internal = DataOraCreazione
		Me.IndirizzoTO_internal = IndirizzoTO
		Me.IndirizzoCC_internal = IndirizzoCC
		Me.IndirizzoCCN_internal = IndirizzoCCN
		Me.OggettoMail_internal = OggettoMail
		Me.TestoMail_internal = TestoMail
		Me.SwInviaComeHTML_internal = SwInviaComeHTML
		Me.DataOraUltimoInvio_internal = DataOraUltimoInvio
		Me.SwMessaggioInviato_internal = SwMessaggioInviato
		Me.StringaErrore_internal = StringaErrore
	End Sub

	Public ReadOnly Property GUIDConnettore As Guid
		Get
			GUIDConnettore = Me.GUIDConnettore_internal
		End Get
	End Property

	Public ReadOnly Property DataOraCreazione As Date
		Get
			DataOraCreazione = Me.DataOraCreazione_internal
		End Get
	End Property

	Public ReadOnly Property IndirizzoTO As String
		Get
			IndirizzoTO = Me.IndirizzoTO_internal
		End Get
	End Property

	Public ReadOnly Property IndirizzoCC As String
		Get
			IndirizzoCC = Me.IndirizzoCC_internal
		End Get
	End Property

	Public ReadOnly Property IndirizzoCCN As String
		Get
			IndirizzoCCN = Me.IndirizzoCCN_internal
		End Get
	End Property

	Public ReadOnly Property OggettoMail As String
		Get
			OggettoMail = Me.OggettoMail_internal
		End Get
	End Property

	Public ReadOnly Property TestoMail As String
		Get
			TestoMail = Me.TestoMail_internal
		End Get
	End Property

	Public ReadOnly Property SwInviaComeHTML As Boolean
		Get
			SwInviaComeHTML = Me.SwInviaComeHTML_internal
		End Get
	End Property

	Public ReadOnly Property DataOraUltimoInvio As Date
		Get
			DataOraUltimoInvio = Me.DataOraUltimoInvio_internal
		End Get
	End Property

	Public ReadOnly Property SwMessaggioInviato As Boolean
		Get
			SwMessaggioInviato = Me.SwMessaggioInviato_internal
		End Get
	End Property

	Public ReadOnly Property StringaErrore As String
		Get
			StringaErrore = Me.StringaErrore_internal
		End Get
	End Property
End Structure

''' <summary>
''' Element of type SEPARATORE with an empty name and creation version 2.5.0. Its grant script and
''' both 2.5.9 script functions return empty strings.
''' </summary>
Public Class Placeholder_Separatore
	Inherits ElementoDatabaseGenerico

	''' <summary>
	''' The base constructor runs first with the schema version; the three assignments that follow
	''' then replace whatever it set for type, name and creation version.
	''' </summary>
	Public Sub New(VersioneSchema As Version)
		MyBase.New(VersioneSchema)

		Me.TipoOggetto_inherited = TipoOggetto.SEPARATORE
		Me.NomeOggetto_inherited = ""
		Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
	End Sub

	''' <summary>
	''' Returns an empty string, as do both script functions below.
	''' </summary>
	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Return ""
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Return ""
	End Function

	Public Overrides Function ScriptServicePack_2_5_9() As String
		Return ""
	End Function
End Class

''' <summary>
''' Same shape as Placeholder_Separatore, differing only in TipoOggetto.TABELLA.
''' </summary>
Public Class Placeholder_Table
	Inherits ElementoDatabaseGenerico

	Public Sub New(VersioneSchema As Version)
		MyBase.New(VersioneSchema)

		Me.TipoOggetto_inherited = TipoOggetto.TABELLA
		Me.NomeOggetto_inherited = ""
		Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
	End Sub

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Return ""
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Return ""
	End Function

	Public Overrides Function ScriptServicePack_2_5_9() As String
		Return ""
	End Function
End Class

''' <summary>
''' Same shape as Placeholder_Separatore, differing only in TipoOggetto.FUNZIONE.
''' </summary>
Public Class Placeholder_Function
	Inherits ElementoDatabaseGenerico

	Public Sub New(VersioneSchema As Version)
		MyBase.New(VersioneSchema)

		Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
		Me.NomeOggetto_inherited = ""
		Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
	End Sub

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Return ""
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Return ""
	End Function

	Public Overrides Function ScriptServicePack_2_5_9() As String
		Return ""
	End Function
End Class

''' <summary>
''' Same shape as Placeholder_Separatore, differing only in TipoOggetto.VIEW.
''' </summary>
Public Class Placeholder_View
	Inherits ElementoDatabaseGenerico

	Public Sub New(VersioneSchema As Version)
		MyBase.New(VersioneSchema)

		Me.TipoOggetto_inherited = TipoOggetto.VIEW
		Me.NomeOggetto_inherited = ""
		Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
	End Sub

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Return ""
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Return ""
	End Function

	Public Overrides Function ScriptServicePack_2_5_9() As String
		Return ""
	End Function
End Class


''' <summary>
''' Same shape as Placeholder_Separatore, differing only in TipoOggetto.STOREDPROCEDURE.
''' </summary>
Public Class Placeholder_StoredProcedure
	Inherits ElementoDatabaseGenerico

	Public Sub New(VersioneSchema As Version)
		MyBase.New(VersioneSchema)

		Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
		Me.NomeOggetto_inherited = ""
		Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
	End Sub

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Return ""
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Return ""
	End Function

	Public Overrides Function ScriptServicePack_2_5_9() As String
		Return ""
	End Function
End Class
