-- NorneTix database: one table for each table the programs' SQL reads or writes, with the columns
-- and types their statements and readers use. Dates the programs compare as numbers are int yyyymmdd.
-- The Plan_Autoroaster_ tables BlockConfigurations, BlockConfigurationEmployees, BlockConfigPeriods,
-- PatternRules, Profiler and Settings are created by the program itself when they are missing.

CREATE TABLE [Admin_afd] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AfdInst] nvarchar(max) NULL,
  [AfdKode] nvarchar(max) NULL,
  [Dokumenter] nvarchar(max) NULL,
  [Dokumenter_Version] nvarchar(max) NULL,
  [Encrypt_tilhaftninger] nvarchar(max) NULL,
  [ExchangeAppointmentShow] nvarchar(max) NULL,
  [Inst] nvarchar(max) NULL,
  [KeycloakBaseUrl] nvarchar(max) NULL,
  [KeycloakClientId] nvarchar(max) NULL,
  [KeycloakClientSecret] nvarchar(max) NULL,
  [KeycloakIdpHint] nvarchar(max) NULL,
  [KeycloakRealm] nvarchar(max) NULL,
  [LicensNogle] nvarchar(max) NULL,
  [Lnavn] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [LockCrossPlans] nvarchar(max) NULL,
  [Miljo] nvarchar(max) NULL,
  [MTT_Koder_Version] nvarchar(max) NULL,
  [NoShowComponent] nvarchar(max) NULL,
  [OversigtPlan] nvarchar(max) NULL,
  [SafeVersionCitrix] nvarchar(max) NULL,
  [SaveNormDB] nvarchar(max) NULL,
  [Tlfbinary] nvarchar(max) NULL,
  [TlfbinaryDato] nvarchar(max) NULL,
  [TopInst] nvarchar(max) NULL,
  [Update_Version3] nvarchar(max) NULL,
  [UpdateVersion] nvarchar(max) NULL,
  [UserCodeDBFromDate] nvarchar(max) NULL,
  [Version] nvarchar(max) NULL,
  [Webkode] nvarchar(max) NULL)

CREATE TABLE [Admin_server] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Dokumenter_sti] nvarchar(max) NULL,
  [EWS_server] nvarchar(max) NULL,
  [EWS_server_version] nvarchar(max) NULL,
  [Exchange_server] nvarchar(max) NULL,
  [Exchange_server_Kald] nvarchar(max) NULL,
  [Exchange_server_version] nvarchar(max) NULL,
  [Helligdage] nvarchar(max) NULL,
  [HideEmplPersonal] nvarchar(max) NULL,
  [IndividualInstallation] nvarchar(max) NULL,
  [KommuneDatabase] nvarchar(max) NULL,
  [LaNotAllowSelf] nvarchar(max) NULL,
  [LDAP_Server] nvarchar(max) NULL,
  [LoenSystem] nvarchar(max) NULL,
  [Login_metode] nvarchar(max) NULL,
  [Miljo] nvarchar(max) NULL,
  [MTTKoder] nvarchar(max) NULL,
  [NeskrivOverenskomst1til081] nvarchar(max) NULL,
  [Opdaterings_Folder] nvarchar(max) NULL,
  [Sasha] nvarchar(max) NULL,
  [Titel] nvarchar(max) NULL)

CREATE TABLE [Afd] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Afd] nvarchar(max) NULL,
  [Brand] nvarchar(max) NULL,
  [Hjertestop] nvarchar(max) NULL,
  [ID] int NULL,
  [Inaktiv] int NULL,
  [Katastrofe_link] nvarchar(max) NULL,
  [Katastrofedoc] nvarchar(max) NULL,
  [Katastrofeplan] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL)

CREATE TABLE [Agreement] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AGREEMENTID] int NULL)

CREATE TABLE [Agreement_norm] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AGREEMENTID] int NULL)

CREATE TABLE [Agreement_supl_def] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AGREEMENTID] int NULL)

CREATE TABLE [Bet] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Bet] nvarchar(max) NULL,
  [Katastrofe_Order] int NULL,
  [Lnogle] nvarchar(max) NULL)

CREATE TABLE [Bruger_a] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Adr] nvarchar(max) NULL,
  [Afsender] nvarchar(max) NULL,
  [Aktiveret_log] nvarchar(max) NULL,
  [Bruger] nvarchar(max) NULL,
  [CardId] nvarchar(max) NULL,
  [Computer] nvarchar(max) NULL,
  [CPR] nvarchar(max) NULL,
  [CPRBI] nvarchar(max) NULL,
  [CPRSTR] nvarchar(max) NULL,
  [Egen_exchange_server] nvarchar(max) NULL,
  [Exchange_Email] nvarchar(max) NULL,
  [FiktivAfdCode] nvarchar(max) NULL,
  [Fnr] nvarchar(max) NULL,
  [Hent_email] nvarchar(max) NULL,
  [Hent_PM] nvarchar(max) NULL,
  [LDAPTitle] nvarchar(max) NULL,
  [Log] nvarchar(max) NULL,
  [Log_Ud_Tid] int NULL,
  [Mail] nvarchar(max) NULL,
  [Navn] nvarchar(max) NULL,
  [Oprettet] int NULL,
  [Oprettet_af] int NULL,
  [PaaroerText] nvarchar(max) NULL,
  [Pass] nvarchar(max) NULL,
  [Pic] nvarchar(max) NULL,
  [Postby] nvarchar(max) NULL,
  [SendToMail] nvarchar(max) NULL,
  [SendToMailSetAsRead] nvarchar(max) NULL,
  [SMS] nvarchar(max) NULL,
  [Titel] int NULL,
  [Tlf] nvarchar(max) NULL,
  [Tlfmob] nvarchar(max) NULL,
  [transport] nvarchar(max) NULL)

CREATE TABLE [Bruger_a_Fiktive] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Brugernavn] nvarchar(max) NULL,
  [Dato] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [Parametre] nvarchar(max) NULL)

CREATE TABLE [Bruger_planer] (
  [Bruger_planerID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AdminId1] nvarchar(max) NULL,
  [Afd] nvarchar(max) NULL,
  [AfdKode] nvarchar(max) NULL,
  [AfspLocal] nvarchar(max) NULL,
  [Aktive] int NULL,
  [Aktiveret] nvarchar(max) NULL,
  [Aktiveret_log] nvarchar(max) NULL,
  [beredskabsplan] nvarchar(max) NULL,
  [Bet] nvarchar(max) NULL,
  [Brugernavn] nvarchar(max) NULL,
  [CountInRoomsSet] nvarchar(max) NULL,
  [Dato] int NULL,
  [DiffHours] nvarchar(max) NULL,
  [FatherID] int NULL,
  [FiktivAfdCode] nvarchar(max) NULL,
  [FromDepNormP] nvarchar(max) NULL,
  [Funktioner] nvarchar(max) NULL,
  [id] nvarchar(max) NULL,
  [InfoModulApprove] nvarchar(max) NULL,
  [Inst] nvarchar(max) NULL,
  [Kalender] nvarchar(max) NULL,
  [Kalender_opdt_sidst] nvarchar(max) NULL,
  [Kompetence] nvarchar(max) NULL,
  [Kompetence_alle] nvarchar(max) NULL,
  [Ledelsen] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [LocalSingleRules] nvarchar(max) NULL,
  [Lokal] nvarchar(max) NULL,
  [OverviewPermission] nvarchar(max) NULL,
  [Parametre] nvarchar(max) NULL,
  [Pass] nvarchar(max) NULL,
  [Plan_Ansat] nvarchar(max) NULL,
  [SallaryApprove] nvarchar(max) NULL,
  [ShowSingleSignOn] nvarchar(max) NULL,
  [Signatur] nvarchar(max) NULL,
  [Super] nvarchar(max) NULL,
  [SuperUser] nvarchar(max) NULL,
  [Tjnummer] nvarchar(max) NULL,
  [ToDepLnogle] nvarchar(max) NULL,
  [UserID] int NULL)

CREATE TABLE [Bruger_Planer_Data_SD] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AfdCode] nvarchar(max) NULL,
  [CPR] nvarchar(max) NULL,
  [Data] nvarchar(max) NULL,
  [InstCode] nvarchar(max) NULL,
  [Processed] int NULL,
  [StartDate] nvarchar(max) NULL,
  [Tjnr] nvarchar(max) NULL,
  [Updated] nvarchar(max) NULL)

CREATE TABLE [Bruger_Planer_Data_SD_Production] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AfdCode] nvarchar(max) NULL,
  [Ansat_decimal] nvarchar(max) NULL,
  [Beregningsregel] nvarchar(max) NULL,
  [CorrectedEndDate] nvarchar(max) NULL,
  [CPRBIN] nvarchar(max) NULL,
  [CPRSTR] nvarchar(max) NULL,
  [Data] nvarchar(max) NULL,
  [DataBIN] nvarchar(max) NULL,
  [EndDate] nvarchar(max) NULL,
  [Header] nvarchar(max) NULL,
  [InstCode] nvarchar(max) NULL,
  [M_T_Lonnet] nvarchar(max) NULL,
  [Outdate] nvarchar(max) NULL,
  [Processed] nvarchar(max) NULL,
  [sendToRuleEngine] nvarchar(max) NULL,
  [StartDate] nvarchar(max) NULL,
  [Tjnr] nvarchar(max) NULL,
  [Updated] nvarchar(max) NULL)

CREATE TABLE [Bruger_Planer_Data_SD_Production_Change] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AfdCode] nvarchar(max) NULL,
  [CPRSTR] int NULL,
  [Dato] int NULL,
  [Deleted] nvarchar(max) NULL,
  [Domain] nvarchar(max) NULL,
  [EndDateNew] nvarchar(max) NULL,
  [EndDateOld] int NULL,
  [InstCode] nvarchar(max) NULL,
  [StartDateNew] nvarchar(max) NULL,
  [StartDateOld] nvarchar(max) NULL,
  [Tid] nvarchar(max) NULL,
  [Tjnr] nvarchar(max) NULL,
  [Username] nvarchar(max) NULL)

CREATE TABLE [Brugernote] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Bruger] nvarchar(max) NULL,
  [Nr] int NULL,
  [Overskrift] nvarchar(max) NULL,
  [Tekst] nvarchar(max) NULL)

CREATE TABLE [CheckInOutFlex] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Dato] int NULL,
  [FlexTimeDay] int NULL,
  [FlexTimeMonth] int NULL,
  [FlexTimeYear] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [Logs] nvarchar(max) NULL,
  [LogsCheck] nvarchar(max) NULL,
  [Plannr] int NULL,
  [UserID] int NULL)

CREATE TABLE [Dokumenter] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Filtype] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [Maa_rette] nvarchar(max) NULL,
  [Maa_rette_grupper] nvarchar(max) NULL,
  [Navn] nvarchar(max) NULL,
  [Oprettet_af] nvarchar(max) NULL,
  [Oprettet_dato] nvarchar(max) NULL,
  [Placering] nvarchar(max) NULL,
  [Rettet_af] nvarchar(max) NULL,
  [Rettet_dato] nvarchar(max) NULL,
  [Tekst] nvarchar(max) NULL)

CREATE TABLE [FullLog] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ComputerNavn] nvarchar(max) NULL,
  [DateOnPlan] nvarchar(max) NULL,
  [Handling] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [LogInComputer] nvarchar(max) NULL,
  [LogInNorneTix] nvarchar(max) NULL,
  [Pages] nvarchar(max) NULL,
  [SogtID] nvarchar(max) NULL,
  [TimeDateForLog] int NULL,
  [TimeHourForLog] nvarchar(max) NULL)

CREATE TABLE [Grupper] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Gruppenavn] nvarchar(max) NULL,
  [Kompetence_Loa] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [Medlemmer] nvarchar(max) NULL,
  [special] nvarchar(max) NULL)

CREATE TABLE [HastigshedsTest] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Citrix] nvarchar(max) NULL,
  [Dat] int NULL,
  [Form] nvarchar(max) NULL,
  [LoadAvCount] float NULL,
  [LoadForm] float NULL,
  [LoadNorm] float NULL,
  [LoadWorkRules] float NULL,
  [Time] nvarchar(max) NULL)

CREATE TABLE [InsideHtmlpic] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Dato] int NULL,
  [Id11] int NULL,
  [Imagename] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [Pic] nvarchar(max) NULL,
  [Type] nvarchar(max) NULL)

CREATE TABLE [Kompetence] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Adgang] nvarchar(max) NULL,
  [AsGroup] nvarchar(max) NULL,
  [Beskrivelse] nvarchar(max) NULL,
  [DateEnd] nvarchar(max) NULL,
  [DateStart] int NULL,
  [KompNavn] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [Nr] int NULL,
  [PaaPlan] nvarchar(max) NULL,
  [special] nvarchar(max) NULL,
  [UserWithKompetence] nvarchar(max) NULL)

CREATE TABLE [Mail] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Afd] nvarchar(max) NULL,
  [Afsender] nvarchar(max) NULL,
  [Andretdato] nvarchar(max) NULL,
  [Bet] nvarchar(max) NULL,
  [Dato] int NULL,
  [Hoj_prioitet] nvarchar(max) NULL,
  [Last] nvarchar(max) NULL,
  [MailAfsenderSlet] nvarchar(max) NULL,
  [Navn] nvarchar(max) NULL,
  [Nyheder] nvarchar(max) NULL,
  [Nyheder_bin] nvarchar(max) NULL,
  [Oprettet] nvarchar(max) NULL,
  [Overskrift] nvarchar(max) NULL,
  [Overskrift_bin] nvarchar(max) NULL,
  [Rumnr] nvarchar(max) NULL,
  [Set1] nvarchar(max) NULL,
  [Setgem] nvarchar(max) NULL,
  [Tid] nvarchar(max) NULL,
  [Til] nvarchar(max) NULL,
  [Tilfoj] nvarchar(max) NULL,
  [Udlober] nvarchar(max) NULL,
  [Vis] nvarchar(max) NULL)

CREATE TABLE [MailTreeExtra] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Id11] int NULL,
  [Nr] int NULL,
  [Overskrift] nvarchar(max) NULL)

CREATE TABLE [NedlukLicens] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Kommentar] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [PC] int NULL,
  [RettetAfDato] nvarchar(max) NULL,
  [Rettigheder] nvarchar(max) NULL)

CREATE TABLE [normTimer] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AfdCode] nvarchar(max) NULL,
  [aplan] int NULL,
  [Dat] int NULL,
  [endPeriode] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [startPeriode] int NULL,
  [Tjnr] nvarchar(max) NULL,
  [UserID] int NULL)

CREATE TABLE [Nyheder] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Afd] nvarchar(max) NULL,
  [Afsender] nvarchar(max) NULL,
  [Andretdato] nvarchar(max) NULL,
  [Bet] nvarchar(max) NULL,
  [Dato] int NULL,
  [GivBesked] nvarchar(max) NULL,
  [Hoj_prioitet] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [Navn] nvarchar(max) NULL,
  [Nyheder] nvarchar(max) NULL,
  [Oprettet] int NULL,
  [Overskrift] nvarchar(max) NULL,
  [Rumnr] nvarchar(max) NULL,
  [Set1] nvarchar(max) NULL,
  [Setgem] nvarchar(max) NULL,
  [ShowAsPopup] nvarchar(max) NULL,
  [ShowAsPopupLogComputer] nvarchar(max) NULL,
  [Tid] nvarchar(max) NULL,
  [Tilfoj] nvarchar(max) NULL,
  [Udlober] nvarchar(max) NULL,
  [Vis] nvarchar(max) NULL)

CREATE TABLE [Org] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AfdCode] nvarchar(max) NULL,
  [Inst] nvarchar(max) NULL,
  [TopInst] nvarchar(max) NULL)

CREATE TABLE [Outgoing_SMS] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Handling] nvarchar(max) NULL,
  [Ln_Lnogle] nvarchar(max) NULL,
  [Message] varbinary(max) NULL,
  [Oprettet] datetime NULL,
  [Phone] nvarchar(max) NULL,
  [Sent_by] nvarchar(max) NULL)

CREATE TABLE [OverenskomstArbejdstidsRegler] (
  [Id] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AntalDageTimer] nvarchar(max) NULL,
  [Beskrivelse] nvarchar(max) NULL,
  [BF8Timer] nvarchar(max) NULL,
  [DateFrom] int NULL,
  [DateTo] int NULL,
  [HvorMangeGange] nvarchar(max) NULL,
  [LnoglePlan] nvarchar(max) NULL,
  [MindstAntalDognEfterHiandenNedTil8timer] nvarchar(max) NULL,
  [Navn] nvarchar(max) NULL,
  [OverenskomstId] nvarchar(max) NULL,
  [Overskrift] nvarchar(max) NULL,
  [OverTid] nvarchar(max) NULL)

CREATE TABLE [Overenskomster] (
  [Id] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AfspParameterStandard] nvarchar(max) NULL,
  [Beskrivelse] nvarchar(max) NULL,
  [Helligdage] nvarchar(max) NULL,
  [Name] nvarchar(max) NULL,
  [PersonsInThisOverenkomst] nvarchar(max) NULL)

CREATE TABLE [PDFplaner] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Dato] int NULL,
  [Id11] int NULL,
  [IndsatTj] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [PDFtext] nvarchar(max) NULL,
  [Plan] int NULL)

CREATE TABLE [Plan] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AfdCode] nvarchar(max) NULL,
  [Afsp_Saldo] nvarchar(max) NULL,
  [AllowAnotherPlanMemberToSee] nvarchar(max) NULL,
  [AllowAnotherUserSameWeek] nvarchar(max) NULL,
  [AllowCodeUserChange] nvarchar(max) NULL,
  [AllowCodeUserChangeNorm] nvarchar(max) NULL,
  [AutoPlan] nvarchar(max) NULL,
  [Besked_antal_dage] nvarchar(max) NULL,
  [ChangeOnReadonlyPlan] nvarchar(max) NULL,
  [CheckInCard] nvarchar(max) NULL,
  [CheckInTimerShowPlanread] nvarchar(max) NULL,
  [ClosedForWishForPersonalWeeksForward] nvarchar(max) NULL,
  [ClosedUgeplan] nvarchar(max) NULL,
  [DetaljeSort] nvarchar(max) NULL,
  [ErrorColorConflikt] nvarchar(max) NULL,
  [ErrorColorFerie] nvarchar(max) NULL,
  [ErrorColorOffTime] nvarchar(max) NULL,
  [ErrorColorSearch] nvarchar(max) NULL,
  [ErrorColorUnknow] nvarchar(max) NULL,
  [ErrorColorVikar] nvarchar(max) NULL,
  [ErrorColorWrongTime] nvarchar(max) NULL,
  [FaaKompetencer] nvarchar(max) NULL,
  [FaaKompetencerEjIndsaette] nvarchar(max) NULL,
  [Fjernalle] nvarchar(max) NULL,
  [Fjernforste] nvarchar(max) NULL,
  [Fjernsidste] nvarchar(max) NULL,
  [ForespoergselCantWishWeeksFromNow] nvarchar(max) NULL,
  [FrihedAnsogning] nvarchar(max) NULL,
  [Front] nvarchar(max) NULL,
  [Funktions_regel] nvarchar(max) NULL,
  [Funktions_Slut] int NULL,
  [Funktions_Start] int NULL,
  [Hent1] nvarchar(max) NULL,
  [id] int NULL,
  [IkkeHelligdage] nvarchar(max) NULL,
  [Indsaet_ved_blank_dag] nvarchar(max) NULL,
  [Indsat_Ved_Indlasning] int NULL,
  [Inst] nvarchar(max) NULL,
  [Kalender] nvarchar(max) NULL,
  [Kalender_opdt_sidst] nvarchar(max) NULL,
  [KonteringOrder] nvarchar(max) NULL,
  [Kontrol_New] nvarchar(max) NULL,
  [LastCheckDateOpenAbcens] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [LogoutTime] nvarchar(max) NULL,
  [Lukket_rum_farve] nvarchar(max) NULL,
  [Navn] nvarchar(max) NULL,
  [NoBlockUserRulesWishPlan] nvarchar(max) NULL,
  [NonCodesWeekendsHolydays] nvarchar(max) NULL,
  [NormOnOff] nvarchar(max) NULL,
  [NormSaldo] nvarchar(max) NULL,
  [NoShowComponentsPlan] nvarchar(max) NULL,
  [Nr] int NULL,
  [OptimaDep] nvarchar(max) NULL,
  [Overenskomst] nvarchar(max) NULL,
  [OversigtSort] nvarchar(max) NULL,
  [OverviewPermission] nvarchar(max) NULL,
  [Plandato] nvarchar(max) NULL,
  [Planpdf] nvarchar(max) NULL,
  [Plantxt] nvarchar(max) NULL,
  [Rest_timer_vises] nvarchar(max) NULL,
  [SeeOtherChoise] nvarchar(max) NULL,
  [SendMessageOnlyAccepted] nvarchar(max) NULL,
  [ShowCodeAndPay] nvarchar(max) NULL,
  [ShowNonKompetence] nvarchar(max) NULL,
  [ShowOnlyAcceptPlans] nvarchar(max) NULL,
  [ShowPersonPhoneNumberOnPlanReadonly] nvarchar(max) NULL,
  [ShowSaldi] nvarchar(max) NULL,
  [SortCellByTime] nvarchar(max) NULL,
  [StregdagEfterVagt] nvarchar(max) NULL,
  [Symbol] nvarchar(max) NULL,
  [TaelSomAndenDag] nvarchar(max) NULL,
  [TimerPrUgeNorm] nvarchar(max) NULL,
  [UserID] int NULL,
  [VisAntalICelle] nvarchar(max) NULL,
  [VisAntalICelleBruger] nvarchar(max) NULL,
  [WeekendCountFromTo] nvarchar(max) NULL,
  [WishGroundVersion] nvarchar(max) NULL,
  [WishPlanActive] nvarchar(max) NULL,
  [WishPlanCloseAfterDeadline] nvarchar(max) NULL,
  [WorkRules] nvarchar(max) NULL)

CREATE TABLE [Plan_Autoroaster_HolidayPeriodConfigs] (
  [PeriodID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ConfigID] int NULL)

CREATE TABLE [Plan_Autoroaster_HolidayPeriods] (
  [PeriodID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Enabled] bit NULL,
  [FromDate] datetime NULL,
  [Lnogle] nvarchar(max) NULL,
  [Navn] nvarchar(max) NULL,
  [Plannr] int NULL,
  [ToDate] datetime NULL)

CREATE TABLE [Plan_Autoroaster_V3Config] (
  [Id] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Aktiv] bit NULL,
  [Beskrivelse] nvarchar(max) NULL,
  [ConfigKey] nvarchar(max) NULL,
  [ConfigType] nvarchar(max) NULL,
  [ConfigValue] nvarchar(max) NULL,
  [CreatedDate] datetime NULL,
  [Lnogle] nvarchar(max) NULL,
  [ModifiedDate] datetime NULL)

CREATE TABLE [Plan_Autoroaster_Vagter] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Activ] bit NULL,
  [AllowCompetencyFallback] bit NULL,
  [Aplan] int NULL,
  [BalanceDay] bit NULL,
  [ColorARGB] int NULL,
  [CompetencyLevelRequirements] nvarchar(max) NULL,
  [DayGroups] nvarchar(max) NULL,
  [EndTime] nvarchar(max) NULL,
  [FunktionId] nvarchar(max) NULL,
  [GetCountsperWeekFromUA] bit NULL,
  [HeavyDuty] bit NULL,
  [Lnogle] nvarchar(max) NULL,
  [MaxCountsPerWeekday] nvarchar(max) NULL,
  [MinCountsPerWeekday] nvarchar(max) NULL,
  [Name] nvarchar(max) NULL,
  [PairShift] bit NULL,
  [RequireBFFriBefore] bit NULL,
  [RequireBFMonAfter] bit NULL,
  [RequiresNextDayOff] bit NULL,
  [SammeKodeAlleDage] bit NULL,
  [SortOrder] int NULL,
  [StartTime] nvarchar(max) NULL,
  [UgeplanKodeId] nvarchar(max) NULL,
  [UgeplanKodeIds] nvarchar(max) NULL,
  [VagtID] nvarchar(max) NULL)

CREATE TABLE [Plan_ExchangeApp] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Aplan] int NULL,
  [Dato] int NULL,
  [ExchangeApp] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [SidstOpdt] datetime NULL)

CREATE TABLE [Plan_Norm_Admin] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Aplan] int NULL,
  [AutoSH] bit NULL,
  [AutoSH_Loerdag] bit NULL,
  [Lnogle] nvarchar(max) NULL,
  [NormNavn] nvarchar(max) NULL,
  [OmregnNorm] bit NULL,
  [OmregnNorm_Dage] int NULL,
  [OmregnNorm_Uger] int NULL,
  [OverforeNorm] nvarchar(max) NULL,
  [Specialdage_Config] nvarchar(max) NULL,
  [Tid] nvarchar(max) NULL)

CREATE TABLE [Plan_OpenAbsence] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Active] nvarchar(max) NULL,
  [Aplan] int NULL,
  [Code] int NULL,
  [CreatetDat] int NULL,
  [CreatetUserID] int NULL,
  [DaysForward] int NULL,
  [FromDate] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [ToDate] int NULL,
  [UserID] int NULL)

CREATE TABLE [Plan_OpenAbsence_Removed] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Aplan] int NULL,
  [Dat] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [RemovedAktivitet] int NULL,
  [RemovedCode] nvarchar(max) NULL,
  [Userid] int NULL)

CREATE TABLE [PlanOversigtCount] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Aplan] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [OrderBy] nvarchar(max) NULL,
  [Pages] nvarchar(max) NULL)

CREATE TABLE [PlanOversigtCountDiff] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Aplan] int NULL,
  [DateFrom] int NULL,
  [DateTo] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [Name] nvarchar(max) NULL,
  [Year] int NULL)

CREATE TABLE [PlanRelease] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Aplan] int NULL,
  [ByUser] int NULL,
  [Dat] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [Release] nvarchar(max) NULL,
  [UgeplanDat] int NULL,
  [View1] nvarchar(max) NULL,
  [View2] nvarchar(max) NULL)

CREATE TABLE [PlanToRobot] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AfdCode] nvarchar(max) NULL,
  [AfdName] nvarchar(max) NULL,
  [Inst] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [SendEmailfailure] nvarchar(max) NULL)

CREATE TABLE [PlusTime] (
  [Id] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Created] datetime NULL,
  [DateFrom] datetime NULL,
  [DateTo] datetime NULL,
  [DepartmentId] nvarchar(max) NULL,
  [EmployeeId] int NULL,
  [InstitutionId] nvarchar(max) NULL,
  [Percentage] decimal(18,4) NULL,
  [SendToRuleEngine] int NULL,
  [TopInstitutionId] nvarchar(max) NULL)

CREATE TABLE [PlusTimeLog] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Action] nvarchar(max) NULL,
  [ChangedBy] nvarchar(max) NULL,
  [ChangedDate] datetime NULL,
  [EmployeeId] int NULL,
  [InstitutionId] nvarchar(max) NULL,
  [NewDateFrom] datetime NULL,
  [NewDateTo] datetime NULL,
  [NewPercentage] float NULL,
  [OldDateFrom] datetime NULL,
  [OldDateTo] datetime NULL,
  [OldPercentage] float NULL,
  [PlusTimeId] int NULL,
  [TopInstitutionId] nvarchar(max) NULL)

CREATE TABLE [ProjectNumbers] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Aplan] int NULL,
  [Color] nvarchar(max) NULL,
  [DateFrom] int NULL,
  [DateTo] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [OnlyTogetherWithCode] nvarchar(max) NULL,
  [OversigtColor] nvarchar(max) NULL,
  [ProjectName] nvarchar(max) NULL,
  [ProjectNumber] nvarchar(max) NULL,
  [UsersAllowed] nvarchar(max) NULL)

CREATE TABLE [Rum] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Afd] int NULL,
  [Bet] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [Rum] nvarchar(max) NULL,
  [Sorter] nvarchar(max) NULL)

CREATE TABLE [RumBooking] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Dato] int NULL,
  [Lnogle] nvarchar(max) NULL)

CREATE TABLE [RumBookNr] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Dato] int NULL,
  [Funktion] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [Tekst] nvarchar(max) NULL)

CREATE TABLE [RumOversigt1] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Afd] nvarchar(max) NULL,
  [Baggrund] nvarchar(max) NULL,
  [BaggrundBillede] nvarchar(max) NULL,
  [BaggrundFill] nvarchar(max) NULL,
  [Farve_tal_tidslinie] nvarchar(max) NULL,
  [Funktion_fra_Planadmin] nvarchar(max) NULL,
  [Funktioner] nvarchar(max) NULL,
  [Funktionfarve] nvarchar(max) NULL,
  [Funktiontekst] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [LokaleFarve] nvarchar(max) NULL,
  [Lokaler_der_skal_vises] nvarchar(max) NULL,
  [LokaleTekst] nvarchar(max) NULL,
  [Lokalnummer] nvarchar(max) NULL,
  [Navn_uden_pic_color] nvarchar(max) NULL,
  [Navn_uden_pic_tekst] nvarchar(max) NULL,
  [Navnfarve] nvarchar(max) NULL,
  [Navntekst] nvarchar(max) NULL,
  [opdater] nvarchar(max) NULL,
  [Pic_correction_procent] nvarchar(max) NULL,
  [Tidslinie_booket] nvarchar(max) NULL)

CREATE TABLE [Rumplanoprettet] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Fravarende] nvarchar(max) NULL,
  [Kommentar] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [Lokaler] nvarchar(max) NULL,
  [Lokalettilhorer] nvarchar(max) NULL,
  [RumNavn] nvarchar(max) NULL)

CREATE TABLE [Salarysort] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AGREEMENTID] int NULL,
  [PREFIX] nvarchar(max) NULL,
  [SALARYSORT] nvarchar(max) NULL)

CREATE TABLE [Saldi] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Aplan] int NULL,
  [CountFromDate] int NULL,
  [CountFromDateOpgjortSaldi] int NULL,
  [CountToDate] int NULL,
  [Id11] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [LogSaldo] nvarchar(max) NULL,
  [OtherSaldi] int NULL,
  [SaldiOpgjort] int NULL,
  [Saldo] int NULL,
  [TypeSaldi] int NULL,
  [Year] int NULL)

CREATE TABLE [SendToSallaryFromDate] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AfdCode] nvarchar(max) NULL,
  [Inst] nvarchar(max) NULL,
  [TopInst] nvarchar(max) NULL)

CREATE TABLE [SHFDays] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Afdcode] nvarchar(max) NULL,
  [Inst] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [OrgDate] int NULL,
  [PlanDayFirst] int NULL,
  [PlanDaylast] int NULL,
  [PlannedDat] int NULL,
  [PlannerDatetime] nvarchar(max) NULL,
  [PlannerUserID] int NULL,
  [Tjnr] nvarchar(max) NULL,
  [TopInst] nvarchar(max) NULL,
  [UserID] int NULL)

CREATE TABLE [ShowLayoutAdmin] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Active] nvarchar(max) NULL,
  [Aplan] int NULL,
  [ClosedUgeplan] nvarchar(max) NULL,
  [FrihedAnsogning] nvarchar(max) NULL,
  [id] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [Navn] nvarchar(max) NULL,
  [NoShowComponentsPlan] nvarchar(max) NULL,
  [Overenskomst] nvarchar(max) NULL,
  [PlanName] nvarchar(max) NULL,
  [WishPlanActive] nvarchar(max) NULL)

CREATE TABLE [Skole_Lukkeperioder] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Aplan] int NULL,
  [GemTilGenbrug] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [Navn] nvarchar(max) NULL,
  [OprettetAf] int NULL,
  [OprettetDato] int NULL,
  [Perioder] nvarchar(max) NULL,
  [SidstRettetAf] int NULL,
  [SidstRettetDato] int NULL,
  [VagtKode] nvarchar(max) NULL)

CREATE TABLE [Tlf] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Lnogle] nvarchar(max) NULL,
  [Navn] nvarchar(max) NULL,
  [Sogeord] nvarchar(max) NULL,
  [Tlf] nvarchar(max) NULL,
  [Tlfmob] nvarchar(max) NULL,
  [Transport] nvarchar(max) NULL)

CREATE TABLE [Ugeplan] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [andret] nvarchar(max) NULL,
  [andret_af] nvarchar(max) NULL,
  [Aplan] int NULL,
  [Bruger] nvarchar(max) NULL,
  [Bruger_Logtid] int NULL,
  [Bruger_navn] nvarchar(max) NULL,
  [CheckIn] nvarchar(max) NULL,
  [Dato] int NULL,
  [Fremmode_kategori] nvarchar(max) NULL,
  [Funktions_Slut] int NULL,
  [Funktions_Start] int NULL,
  [Godkendt] nvarchar(max) NULL,
  [id] int NULL,
  [Indsat_fra_Skabelon] nvarchar(max) NULL,
  [Kalender] nvarchar(max) NULL,
  [Koder_I_MTT] nvarchar(max) NULL,
  [Koder_I_Nornetix] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [log] nvarchar(max) NULL,
  [Log_Function] nvarchar(max) NULL,
  [Navn] nvarchar(max) NULL,
  [Nr] int NULL,
  [OverfortNormSaldo] nvarchar(max) NULL,
  [PDFplan] nvarchar(max) NULL,
  [Rest_tid_accepteret] nvarchar(max) NULL,
  [ShowCodeAndPay] nvarchar(max) NULL,
  [ShowOnlyAcceptPlans] nvarchar(max) NULL,
  [Ugeplan_sendt_til_web] nvarchar(max) NULL,
  [UgeplanKoder] nvarchar(max) NULL,
  [Ugeplantxt] nvarchar(max) NULL,
  [UserID] int NULL)

CREATE TABLE [Ugeplan_Comment] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Aplan] int NULL,
  [Color] nvarchar(max) NULL,
  [CreateId11] nvarchar(max) NULL,
  [Dato] int NULL,
  [EndDato] int NULL,
  [Id11] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [Text] nvarchar(max) NULL)

CREATE TABLE [Ugeplan_Fejl_Accept] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Aplan] int NULL,
  [Dato] int NULL,
  [Dato_for_Accept] nvarchar(max) NULL,
  [Fejl] nvarchar(max) NULL,
  [Id11] int NULL,
  [Lnogle] nvarchar(max) NULL)

CREATE TABLE [Ugeplan_Forspoergsel] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Aplan] int NULL,
  [Art] nvarchar(max) NULL,
  [Dato] int NULL,
  [Days] int NULL,
  [FromConn] nvarchar(max) NULL,
  [FromId1] nvarchar(max) NULL,
  [Fromplan] nvarchar(max) NULL,
  [Id11] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [Set_Udfoert] nvarchar(max) NULL,
  [Tekst] nvarchar(max) NULL)

CREATE TABLE [Ugeplan_FunktionAutofordeling] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Antal] nvarchar(max) NULL,
  [Aplan] int NULL,
  [Dage] nvarchar(max) NULL,
  [FunktionNr] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [Rakkefolge] nvarchar(max) NULL,
  [Regel] nvarchar(max) NULL,
  [RegelType] nvarchar(max) NULL)

CREATE TABLE [Ugeplan_Funktions_regler] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Aplan] int NULL,
  [Id11] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [Maks_antal] nvarchar(max) NULL,
  [Maks_antal_efter] nvarchar(max) NULL,
  [Min_fri] nvarchar(max) NULL,
  [Navn] nvarchar(max) NULL)

CREATE TABLE [Ugeplan_Koder] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Antal] int NULL,
  [Aplan] int NULL,
  [Color] nvarchar(max) NULL,
  [DateFrom] int NULL,
  [DateTo] nvarchar(max) NULL,
  [Dato] int NULL,
  [Koder] nvarchar(max) NULL,
  [KoderNavn] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [LonSystem] nvarchar(max) NULL,
  [OrderVagtkoder] int NULL,
  [SortOrder] nvarchar(max) NULL,
  [Tekst] nvarchar(max) NULL,
  [Ugeplan] nvarchar(max) NULL)

CREATE TABLE [Ugeplan_MTT_andringer_Tekst] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Aplan] int NULL,
  [Dato] int NULL,
  [Highlight] nvarchar(max) NULL,
  [Id11] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [Rettet] nvarchar(max) NULL,
  [Tekst] nvarchar(max) NULL)

CREATE TABLE [Ugeplan_Typer] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Aplan] int NULL,
  [Del] nvarchar(max) NULL,
  [Id11] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [Type] int NULL)

CREATE TABLE [Ugeplan_web] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Dato] int NULL,
  [Ln_Lnogle] nvarchar(max) NULL,
  [Planid] nvarchar(max) NULL,
  [Plannavn] nvarchar(max) NULL,
  [Tekst] nvarchar(max) NULL,
  [Tekst_Koder] nvarchar(max) NULL)

CREATE TABLE [Ugeplan_web_new] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Dato] int NULL,
  [ID_0] nvarchar(max) NULL,
  [ID_1] nvarchar(max) NULL,
  [ID_2] nvarchar(max) NULL,
  [ID_3] nvarchar(max) NULL,
  [ID_4] nvarchar(max) NULL,
  [ID_5] nvarchar(max) NULL,
  [ID_6] nvarchar(max) NULL,
  [KoderDag0] nvarchar(max) NULL,
  [KoderDag1] nvarchar(max) NULL,
  [KoderDag2] nvarchar(max) NULL,
  [KoderDag3] nvarchar(max) NULL,
  [KoderDag4] nvarchar(max) NULL,
  [KoderDag5] nvarchar(max) NULL,
  [KoderDag6] nvarchar(max) NULL,
  [Ln_Lnogle] nvarchar(max) NULL,
  [Planid] nvarchar(max) NULL,
  [Plannavn] nvarchar(max) NULL,
  [Tekst] nvarchar(max) NULL)

CREATE TABLE [Ugeplanadmin] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [adminId1] int NULL,
  [Adskild] nvarchar(max) NULL,
  [Alle_rette] nvarchar(max) NULL,
  [AlsoInsertInFunction] nvarchar(max) NULL,
  [AndreListe] nvarchar(max) NULL,
  [Aplan] int NULL,
  [AutoImportPerson] nvarchar(max) NULL,
  [AutoInsertDates] nvarchar(max) NULL,
  [Bemanding1] nvarchar(max) NULL,
  [Bemanding1Max] nvarchar(max) NULL,
  [Bemanding2] nvarchar(max) NULL,
  [Bemanding2max] nvarchar(max) NULL,
  [BeregnBemanding] int NULL,
  [Beskrivelse] nvarchar(max) NULL,
  [Beskrivelse_link] nvarchar(max) NULL,
  [Bold] nvarchar(max) NULL,
  [Color_1_md] nvarchar(max) NULL,
  [ConvertImportCode] nvarchar(max) NULL,
  [CountFromFunctions] nvarchar(max) NULL,
  [DoNotAutoFordel] nvarchar(max) NULL,
  [DoNotCountNumbersOfKompetencesInStat] nvarchar(max) NULL,
  [EjFjern] nvarchar(max) NULL,
  [EnsUger] nvarchar(max) NULL,
  [Farve_baggrund_funktion] nvarchar(max) NULL,
  [Fordel] nvarchar(max) NULL,
  [FordelLigeligtDage] nvarchar(max) NULL,
  [Foretrukne] nvarchar(max) NULL,
  [fra] nvarchar(max) NULL,
  [Fremmode_kategori] int NULL,
  [funktioner] nvarchar(max) NULL,
  [FunktionList] nvarchar(max) NULL,
  [Funktions_regel] nvarchar(max) NULL,
  [Funktions_Slut] int NULL,
  [Funktions_Start] int NULL,
  [Gruppenr] nvarchar(max) NULL,
  [Gruppenr1] nvarchar(max) NULL,
  [Hent] nvarchar(max) NULL,
  [Hent1] nvarchar(max) NULL,
  [Hent_Fra_Anden_Plan] nvarchar(max) NULL,
  [HentImportTlf] nvarchar(max) NULL,
  [Hentnavn] nvarchar(max) NULL,
  [HideFunction] nvarchar(max) NULL,
  [id] int NULL,
  [Import_min_antal] nvarchar(max) NULL,
  [Import_vikar] nvarchar(max) NULL,
  [Indsat_Ved_Indlasning] int NULL,
  [InsertTime] int NULL,
  [Kalender] nvarchar(max) NULL,
  [Kalender_opdt_sidst] nvarchar(max) NULL,
  [kl] nvarchar(max) NULL,
  [KompNavn] nvarchar(max) NULL,
  [Kontrol] nvarchar(max) NULL,
  [Kontrol_New_OK_TOBE] nvarchar(max) NULL,
  [KunPlanlagger] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [LookBackDays] nvarchar(max) NULL,
  [MaxFarve] nvarchar(max) NULL,
  [MedPaaDagoversigten] nvarchar(max) NULL,
  [MinFarve] nvarchar(max) NULL,
  [Modetid_avanceret] nvarchar(max) NULL,
  [Navn] nvarchar(max) NULL,
  [Nr] int NULL,
  [Oversigtnavn] nvarchar(max) NULL,
  [Overskrift] int NULL,
  [PressentAtNameplan] nvarchar(max) NULL,
  [Print] nvarchar(max) NULL,
  [ProductNumber] nvarchar(max) NULL,
  [Rum] nvarchar(max) NULL,
  [rum_StatRegnFraAntalDageInden] nvarchar(max) NULL,
  [rum_StatRegnTilAntalDageEfter] nvarchar(max) NULL,
  [Rumstat] nvarchar(max) NULL,
  [ShowAsGroup] nvarchar(max) NULL,
  [ShowCommentFieldNews] nvarchar(max) NULL,
  [Skabelon] nvarchar(max) NULL,
  [Slut] nvarchar(max) NULL,
  [Slut_interval] nvarchar(max) NULL,
  [Start] nvarchar(max) NULL,
  [Start_interval] nvarchar(max) NULL,
  [Tilhorende_koder] nvarchar(max) NULL,
  [Tlf] nvarchar(max) NULL,
  [ToInformation] nvarchar(max) NULL,
  [Type] nvarchar(max) NULL,
  [Ugedag_Beskrivelse] nvarchar(max) NULL,
  [UserID] int NULL)

CREATE TABLE [Undervisning] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Dato] int NULL,
  [Lnogle] nvarchar(max) NULL)

CREATE TABLE [User_Codes] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AfdCode] nvarchar(max) NULL,
  [Aplan] int NULL,
  [CPRSTR] nvarchar(max) NULL,
  [Day1Nornetix] nvarchar(max) NULL,
  [Day1NornetixComment] nvarchar(max) NULL,
  [Day1Sent] nvarchar(max) NULL,
  [Day1SentToRuleEngine] nvarchar(max) NULL,
  [Day2Nornetix] nvarchar(max) NULL,
  [Day2NornetixComment] nvarchar(max) NULL,
  [Day2Sent] nvarchar(max) NULL,
  [Day2SentToRuleEngine] nvarchar(max) NULL,
  [Day3Nornetix] nvarchar(max) NULL,
  [Day3NornetixComment] nvarchar(max) NULL,
  [Day3Sent] nvarchar(max) NULL,
  [Day3SentToRuleEngine] nvarchar(max) NULL,
  [Day4Nornetix] nvarchar(max) NULL,
  [Day4NornetixComment] nvarchar(max) NULL,
  [Day4Sent] nvarchar(max) NULL,
  [Day4SentToRuleEngine] nvarchar(max) NULL,
  [Day5Nornetix] nvarchar(max) NULL,
  [Day5NornetixComment] nvarchar(max) NULL,
  [Day5Sent] nvarchar(max) NULL,
  [Day5SentToRuleEngine] nvarchar(max) NULL,
  [Day6Nornetix] nvarchar(max) NULL,
  [Day6NornetixComment] nvarchar(max) NULL,
  [Day6Sent] nvarchar(max) NULL,
  [Day6SentToRuleEngine] nvarchar(max) NULL,
  [Day7Nornetix] nvarchar(max) NULL,
  [Day7NornetixComment] nvarchar(max) NULL,
  [Day7Sent] nvarchar(max) NULL,
  [Day7SentToRuleEngine] nvarchar(max) NULL,
  [Del] int NULL,
  [Inst] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [MondayDate] int NULL,
  [Tjnr] int NULL,
  [UserID] int NULL,
  [Week] int NULL,
  [Year] int NULL)

CREATE TABLE [User_CodesWish] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Aplan] int NULL,
  [Del] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [MondayDate] int NULL)

CREATE TABLE [Vagtersalg] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Antal] nvarchar(max) NULL,
  [Dato] int NULL,
  [Datoudlob] nvarchar(max) NULL,
  [Farve_baggrund_funktion] nvarchar(max) NULL,
  [Id11] int NULL,
  [IndsatDato] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [LogDatoTid] nvarchar(max) NULL,
  [Plan] int NULL,
  [Rum] int NULL,
  [Rumtype] nvarchar(max) NULL,
  [Tekst] nvarchar(max) NULL,
  [VagtID] int NULL)

CREATE TABLE [VagtersalgIkkeInt] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Antal] nvarchar(max) NULL,
  [Dato] int NULL,
  [Datoudlob] nvarchar(max) NULL,
  [Farve_baggrund_funktion] nvarchar(max) NULL,
  [Id11] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [LogDatoTid] nvarchar(max) NULL,
  [Plan] int NULL,
  [Rum] int NULL,
  [Rumtype] nvarchar(max) NULL,
  [Tekst] nvarchar(max) NULL,
  [VagtID] int NULL)

CREATE TABLE [Vagtersalgtilbyd] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Antal] int NULL,
  [Codning] nvarchar(max) NULL,
  [Dato] int NULL,
  [Datoudlob] nvarchar(max) NULL,
  [FirstUserGetFunktion] nvarchar(max) NULL,
  [GroupMember] nvarchar(max) NULL,
  [Kompetence] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [LogDatoTid] nvarchar(max) NULL,
  [OnlyUsers] nvarchar(max) NULL,
  [Overenskomst] nvarchar(max) NULL,
  [Plan] int NULL,
  [Rum] int NULL,
  [Rumtype] nvarchar(max) NULL,
  [SendNoteToUser] nvarchar(max) NULL,
  [Tekst] nvarchar(max) NULL)

CREATE TABLE [Vagtsedler] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Dato] int NULL,
  [FinalCodesFromUser] nvarchar(max) NULL,
  [Godkendt] nvarchar(max) NULL,
  [Id11] int NULL,
  [Kommentar] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [Navn] nvarchar(max) NULL,
  [Oprettet] nvarchar(max) NULL,
  [OrgCode] nvarchar(max) NULL,
  [Plan] int NULL,
  [Tekst] nvarchar(max) NULL,
  [Tidialtmin] nvarchar(max) NULL,
  [Tidialttimer] nvarchar(max) NULL,
  [Tidslutmin] nvarchar(max) NULL,
  [Tidsluttimer] nvarchar(max) NULL,
  [Tidstartmin] nvarchar(max) NULL,
  [Tidstarttimer] nvarchar(max) NULL,
  [Vagt_Afsp] nvarchar(max) NULL)

CREATE TABLE [ValuesPersonaleSystem] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [BrugernavnAD] nvarchar(max) NULL,
  [DatoTid] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [NavnAD] nvarchar(max) NULL,
  [Org] nvarchar(max) NULL,
  [Parametre] nvarchar(max) NULL)

CREATE TABLE [Vedhaft] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Dato] int NULL,
  [Id11] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [Navn] nvarchar(max) NULL,
  [Nyhed] nvarchar(max) NULL,
  [Tekst] nvarchar(max) NULL)

CREATE TABLE [ViewLog] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [InterestFunction] nvarchar(max) NULL,
  [InterestGroup] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [NotShowFunction] nvarchar(max) NULL,
  [NotShowGroup] nvarchar(max) NULL,
  [UserID] int NULL)

CREATE TABLE [WeekNorm] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AfdCode] nvarchar(max) NULL,
  [Aplan] int NULL,
  [CPRSTR] nvarchar(max) NULL,
  [Inst] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [Tjnr] nvarchar(max) NULL,
  [UserID] int NULL)

CREATE TABLE [WishPlan] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Aplan] int NULL,
  [Dato] int NULL,
  [Koder] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [Lock] nvarchar(max) NULL,
  [Log_Function] nvarchar(max) NULL,
  [Text] nvarchar(max) NULL,
  [Updated] nvarchar(max) NULL,
  [UsersChoiceCode] nvarchar(max) NULL)

CREATE TABLE [WishPlanAdmin] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Aplan] int NULL,
  [Koder] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [Lock] nvarchar(max) NULL,
  [MaxNorm] nvarchar(max) NULL,
  [Meddelelse] nvarchar(max) NULL,
  [MinNorm] nvarchar(max) NULL,
  [OpenForUser] nvarchar(max) NULL,
  [PeriodeSlut] int NULL,
  [PeriodeStart] int NULL,
  [Runde1] datetime NULL,
  [Runde2] datetime NULL,
  [Runde_Lukke3] datetime NULL,
  [ServerTime] nvarchar(max) NULL,
  [UsersChoiceCode] nvarchar(max) NULL)

CREATE TABLE [WishPlanOpsaetning] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Adskild] nvarchar(max) NULL,
  [AllwaysLock] nvarchar(max) NULL,
  [Aplan] int NULL,
  [Bemanding1] nvarchar(max) NULL,
  [Bemanding2] nvarchar(max) NULL,
  [Color] nvarchar(max) NULL,
  [CountFromFunctions] nvarchar(max) NULL,
  [ForcePakke] nvarchar(max) NULL,
  [FreeCode] nvarchar(max) NULL,
  [FrezeOptael] nvarchar(max) NULL,
  [FromSkabelon] nvarchar(max) NULL,
  [Funktions_Slut] int NULL,
  [Funktions_Start] int NULL,
  [Konflict] nvarchar(max) NULL,
  [Kontrol] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [Nr] int NULL,
  [OnlyGrupper] nvarchar(max) NULL,
  [OnlyId1] nvarchar(max) NULL,
  [OnlyKompetence] nvarchar(max) NULL,
  [OnlyOverenskomst] nvarchar(max) NULL,
  [OverBookAllow] nvarchar(max) NULL,
  [ShortNametext] nvarchar(max) NULL,
  [Sorter] nvarchar(max) NULL,
  [Type] nvarchar(max) NULL,
  [WishKoder] nvarchar(max) NULL,
  [WishKoderNew] nvarchar(max) NULL,
  [WishNavn] nvarchar(max) NULL)

CREATE TABLE [WishPlanTekst] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Aplan] int NULL,
  [Dato] int NULL,
  [Hide] nvarchar(max) NULL,
  [Id11] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [Tekst] nvarchar(max) NULL,
  [UserLog] nvarchar(max) NULL)

CREATE TABLE [WishRullePlan] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Aplan] int NULL,
  [Lnogle] nvarchar(max) NULL,
  [PlanType] nvarchar(max) NULL)

CREATE TABLE [workRulesSaved] (
  [Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AfdCode] nvarchar(max) NULL,
  [aplan] int NULL,
  [Dat] int NULL,
  [endPeriode] int NULL,
  [input] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [result] nvarchar(max) NULL,
  [startPeriode] int NULL,
  [Tjnr] nvarchar(max) NULL,
  [UserID] int NULL)

CREATE TABLE [WorkRuleViolations] (
  [Id] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AcceptedBy] nvarchar(max) NULL,
  [AcceptedDate] int NULL,
  [AcceptedTime] nvarchar(max) NULL,
  [ActualValue] nvarchar(max) NULL,
  [AfdCode] nvarchar(max) NULL,
  [Aplan] int NULL,
  [CalculatedBy] nvarchar(max) NULL,
  [CalculatedDate] int NULL,
  [Description] nvarchar(max) NULL,
  [EmployeeName] nvarchar(max) NULL,
  [EndPeriode] int NULL,
  [InputHash] nvarchar(max) NULL,
  [IsAccepted] bit NULL,
  [LegacyKonflikt] nvarchar(max) NULL,
  [LegacyRegelText] nvarchar(max) NULL,
  [Lnogle] nvarchar(max) NULL,
  [OverenskomstId] int NULL,
  [OverenskomstName] nvarchar(max) NULL,
  [RuleType] nvarchar(max) NULL,
  [RuleValue] nvarchar(max) NULL,
  [Severity] int NULL,
  [StartPeriode] int NULL,
  [Tjnr] nvarchar(max) NULL,
  [UserID] int NULL,
  [ViolationDate] int NULL,
  [WeekNumber] int NULL)
