Namespace My.Resources
	
	'''<summary>
	'''  A strongly-typed resource class, for looking up localized strings, etc.
	'''</summary>
	<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
	 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
	 Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
	Public Module Resources
		
		Private resourceMan As Global.System.Resources.ResourceManager
		
		Private resourceCulture As Global.System.Globalization.CultureInfo
		
		'''<summary>
		'''  Returns the cached ResourceManager instance used by this class.
		'''</summary>
		<Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
			Get
				If Object.ReferenceEquals(resourceMan, Nothing) Then
					Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("CommonResources.Resources", GetType(Resources).Assembly)
					resourceMan = temp
				End If
				Return resourceMan
			End Get
		End Property
		
		'''<summary>
		'''  Overrides the current thread's CurrentUICulture property for all
		'''  resource lookups using this strongly typed resource class.
		'''</summary>
		<Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public Property Culture() As Global.System.Globalization.CultureInfo
			Get
				Return resourceCulture
			End Get
			Set
				resourceCulture = value
			End Set
		End Property
		
		Public ReadOnly Property ABackupOfDatabaseWillBeCreated() As String
			Get
				Return ResourceManager.GetString("ABackupOfDatabaseWillBeCreated", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property About0() As String
			Get
				Return ResourceManager.GetString("About0", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Add() As String
			Get
				Return ResourceManager.GetString("Add", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property AddPatientNameActivated() As String
			Get
				Return ResourceManager.GetString("AddPatientNameActivated", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property AllnameswillbeclearedfromtheinstrumentAreyousure() As String
			Get
				Return ResourceManager.GetString("AllnameswillbeclearedfromtheinstrumentAreyousure", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property AlternatePatienID() As String
			Get
				Return ResourceManager.GetString("AlternatePatienID", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property AnError() As String
			Get
				Return ResourceManager.GetString("AnError", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property AnErrorOccurred() As String
			Get
				Return ResourceManager.GetString("AnErrorOccurred", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Areyousureyouwanttochangethisrecord() As String
			Get
				Return ResourceManager.GetString("Areyousureyouwanttochangethisrecord", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property AssigningTestsAreYouSure() As String
			Get
				Return ResourceManager.GetString("AssigningTestsAreYouSure", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property BadTest() As String
			Get
				Return ResourceManager.GetString("BadTest", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property BirthFacility() As String
			Get
				Return ResourceManager.GetString("BirthFacility", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property BelvonoRenbevio_CMYK_small() As System.Drawing.Bitmap
			Get
				Dim obj As Object = ResourceManager.GetObject("BelvonoRenbevio_CMYK_small", resourceCulture)
				Return CType(obj,System.Drawing.Bitmap)
			End Get
		End Property
		
		Public ReadOnly Property BirthOrder() As String
			Get
				Return ResourceManager.GetString("BirthOrder", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property BirthWeight() As String
			Get
				Return ResourceManager.GetString("BirthWeight", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property BlankIcon() As System.Drawing.Icon
			Get
				Dim obj As Object = ResourceManager.GetObject("BlankIcon", resourceCulture)
				Return CType(obj,System.Drawing.Icon)
			End Get
		End Property
		
		Public ReadOnly Property BlueCheckmark() As System.Drawing.Bitmap
			Get
				Dim obj As Object = ResourceManager.GetObject("BlueCheckmark", resourceCulture)
				Return CType(obj,System.Drawing.Bitmap)
			End Get
		End Property
		
		Public ReadOnly Property BTCanotOpenIncomingPorts() As String
			Get
				Return ResourceManager.GetString("BTCanotOpenIncomingPorts", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property BTDeviceNotPaired() As String
			Get
				Return ResourceManager.GetString("BTDeviceNotPaired", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property BTNoIncomingPorts() As String
			Get
				Return ResourceManager.GetString("BTNoIncomingPorts", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property BTNorms() As String
			Get
				Return ResourceManager.GetString("BTNorms", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property BTNormsAbout() As String
			Get
				Return ResourceManager.GetString("BTNormsAbout", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property BTNormsExplanation() As String
			Get
				Return ResourceManager.GetString("BTNormsExplanation", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property BTObtainingInformation() As String
			Get
				Return ResourceManager.GetString("BTObtainingInformation", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property BTPortSetTo() As String
			Get
				Return ResourceManager.GetString("BTPortSetTo", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Canceled() As String
			Get
				Return ResourceManager.GetString("Canceled", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property CANNOTOBTAINPRESSURE() As String
			Get
				Return ResourceManager.GetString("CANNOTOBTAINPRESSURE", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property CapitalInvalid() As String
			Get
				Return ResourceManager.GetString("CapitalInvalid", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property CapitalUnknown() As String
			Get
				Return ResourceManager.GetString("CapitalUnknown", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ChangeDateTime() As String
			Get
				Return ResourceManager.GetString("ChangeDateTime", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property CharDblQuoteNotAllowed() As String
			Get
				Return ResourceManager.GetString("CharDblQuoteNotAllowed", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ChooseDifferentFile() As String
			Get
				Return ResourceManager.GetString("ChooseDifferentFile", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ChooseOneOrMoreFilesToView() As String
			Get
				Return ResourceManager.GetString("ChooseOneOrMoreFilesToView", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ClearInstrument() As String
			Get
				Return ResourceManager.GetString("ClearInstrument", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ClearList() As String
			Get
				Return ResourceManager.GetString("ClearList", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ClearListInWindow() As String
			Get
				Return ResourceManager.GetString("ClearListInWindow", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Completed() As String
			Get
				Return ResourceManager.GetString("Completed", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ComPort() As String
			Get
				Return ResourceManager.GetString("ComPort", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ComPortBT() As String
			Get
				Return ResourceManager.GetString("ComPortBT", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ComPortUSB() As String
			Get
				Return ResourceManager.GetString("ComPortUSB", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ConversionIsComplete() As String
			Get
				Return ResourceManager.GetString("ConversionIsComplete", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property CouldNotLocatePatientOIDTestIgnored() As String
			Get
				Return ResourceManager.GetString("CouldNotLocatePatientOIDTestIgnored", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Database() As String
			Get
				Return ResourceManager.GetString("Database", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property DatabaseInUse() As String
			Get
				Return ResourceManager.GetString("DatabaseInUse", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property DatabaseToMerge() As String
			Get
				Return ResourceManager.GetString("DatabaseToMerge", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property DatabaseUsedBy() As String
			Get
				Return ResourceManager.GetString("DatabaseUsedBy", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property datamanager() As System.Drawing.Icon
			Get
				Dim obj As Object = ResourceManager.GetObject("datamanager", resourceCulture)
				Return CType(obj,System.Drawing.Icon)
			End Get
		End Property
		
		Public ReadOnly Property DataTransferCanceled() As String
			Get
				Return ResourceManager.GetString("DataTransferCanceled", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property DateInTheFuture() As String
			Get
				Return ResourceManager.GetString("DateInTheFuture", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property DateOfBirth() As String
			Get
				Return ResourceManager.GetString("DateOfBirth", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property dbSPL() As String
			Get
				Return ResourceManager.GetString("dbSPL", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property DeepBlue_16x16() As System.Drawing.Bitmap
			Get
				Dim obj As Object = ResourceManager.GetObject("DeepBlue_16x16", resourceCulture)
				Return CType(obj,System.Drawing.Bitmap)
			End Get
		End Property
		
		Public ReadOnly Property DependingOnLanguage() As String
			Get
				Return ResourceManager.GetString("DependingOnLanguage", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property DeviceResponding() As String
			Get
				Return ResourceManager.GetString("DeviceResponding", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property DisplayBoardFWEtc() As String
			Get
				Return ResourceManager.GetString("DisplayBoardFWEtc", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property DoNotChooseExistingFile() As String
			Get
				Return ResourceManager.GetString("DoNotChooseExistingFile", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property DoNotUnplugInstrument() As String
			Get
				Return ResourceManager.GetString("DoNotUnplugInstrument", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property DoYouWantToProceed() As String
			Get
				Return ResourceManager.GetString("DoYouWantToProceed", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property DP() As String
			Get
				Return ResourceManager.GetString("DP", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property DPHF() As String
			Get
				Return ResourceManager.GetString("DPHF", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property DPOAEDistortionDashProductOtoacousticEmissionTestReport() As String
			Get
				Return ResourceManager.GetString("DPOAEDistortionDashProductOtoacousticEmissionTestReport", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property DragPatientsHint1() As String
			Get
				Return ResourceManager.GetString("DragPatientsHint1", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property DragPatientsHint2() As String
			Get
				Return ResourceManager.GetString("DragPatientsHint2", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Ear() As String
			Get
				Return ResourceManager.GetString("Ear", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property EditPatientInformation() As String
			Get
				Return ResourceManager.GetString("EditPatientInformation", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Eighth() As String
			Get
				Return ResourceManager.GetString("Eighth", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property EnterDateofBirth() As String
			Get
				Return ResourceManager.GetString("EnterDateofBirth", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property EnterNotScreenedDate() As String
			Get
				Return ResourceManager.GetString("EnterNotScreenedDate", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property EOInvalidHandshake() As String
			Get
				Return ResourceManager.GetString("EOInvalidHandshake", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property EONamePointerError() As String
			Get
				Return ResourceManager.GetString("EONamePointerError", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property EOSectorReadbackFailedNames() As String
			Get
				Return ResourceManager.GetString("EOSectorReadbackFailedNames", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property EOUnableToLocatePatientOID() As String
			Get
				Return ResourceManager.GetString("EOUnableToLocatePatientOID", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property EOUnableToLocateTester() As String
			Get
				Return ResourceManager.GetString("EOUnableToLocateTester", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property EOUnableToLocateTestOID() As String
			Get
				Return ResourceManager.GetString("EOUnableToLocateTestOID", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Equipment() As String
			Get
				Return ResourceManager.GetString("Equipment", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ErasingMainboard() As String
			Get
				Return ResourceManager.GetString("ErasingMainboard", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ErrorDefaultTimeUsed() As String
			Get
				Return ResourceManager.GetString("ErrorDefaultTimeUsed", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ExamineWhoChangedEarContent() As String
			Get
				Return ResourceManager.GetString("ExamineWhoChangedEarContent", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ExamineWhoChangedEarTitle() As String
			Get
				Return ResourceManager.GetString("ExamineWhoChangedEarTitle", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ExamineWhoChangedTestContent() As String
			Get
				Return ResourceManager.GetString("ExamineWhoChangedTestContent", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ExamineWhoChangedTestTitle() As String
			Get
				Return ResourceManager.GetString("ExamineWhoChangedTestTitle", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Exported() As String
			Get
				Return ResourceManager.GetString("Exported", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ExportFileExists() As String
			Get
				Return ResourceManager.GetString("ExportFileExists", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ExportStatus() As String
			Get
				Return ResourceManager.GetString("ExportStatus", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property FailedToCloseDevice() As String
			Get
				Return ResourceManager.GetString("FailedToCloseDevice", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property FailedToGetfDeviceList() As String
			Get
				Return ResourceManager.GetString("FailedToGetfDeviceList", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property FailedToLocateFTDIDevice() As String
			Get
				Return ResourceManager.GetString("FailedToLocateFTDIDevice", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property FailedToObtainNumberOfDevices() As String
			Get
				Return ResourceManager.GetString("FailedToObtainNumberOfDevices", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property FailedToObtainPortName() As String
			Get
				Return ResourceManager.GetString("FailedToObtainPortName", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property FailedToOpenDevice() As String
			Get
				Return ResourceManager.GetString("FailedToOpenDevice", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property FEIInstall() As String
			Get
				Return ResourceManager.GetString("FEIInstall", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property FEIProduct() As String
			Get
				Return ResourceManager.GetString("FEIProduct", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property FEISelectApplicatioToInstall() As String
			Get
				Return ResourceManager.GetString("FEISelectApplicatioToInstall", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property FEIUninstallPrevious() As String
			Get
				Return ResourceManager.GetString("FEIUninstallPrevious", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property FEIversion() As String
			Get
				Return ResourceManager.GetString("FEIversion", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Female() As String
			Get
				Return ResourceManager.GetString("Female", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property FeminineShort() As String
			Get
				Return ResourceManager.GetString("FeminineShort", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Fifth() As String
			Get
				Return ResourceManager.GetString("Fifth", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property FirstAndSecondIdentifierMustNotBeSame() As String
			Get
				Return ResourceManager.GetString("FirstAndSecondIdentifierMustNotBeSame", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property FirstName() As String
			Get
				Return ResourceManager.GetString("FirstName", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property FirstSibling() As String
			Get
				Return ResourceManager.GetString("FirstSibling", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Fourth() As String
			Get
				Return ResourceManager.GetString("Fourth", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Frequency() As String
			Get
				Return ResourceManager.GetString("Frequency", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property FrequencyLabelInvalid() As String
			Get
				Return ResourceManager.GetString("FrequencyLabelInvalid", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property IXTADORLogoLarge() As System.Drawing.Bitmap
			Get
				Dim obj As Object = ResourceManager.GetObject("IXTADORLogoLarge", resourceCulture)
				Return CType(obj,System.Drawing.Bitmap)
			End Get
		End Property
		
		Public ReadOnly Property HeaderLogo() As String
			Get
				Return ResourceManager.GetString("HeaderLogo", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property History() As String
			Get
				Return ResourceManager.GetString("History", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property HiTrackPhysicianID() As String
			Get
				Return ResourceManager.GetString("HiTrackPhysicianID", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property HowToAssignContent() As String
			Get
				Return ResourceManager.GetString("HowToAssignContent", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property HowToAssignTitle() As String
			Get
				Return ResourceManager.GetString("HowToAssignTitle", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property HowToSetUpIdentifiersContent() As String
			Get
				Return ResourceManager.GetString("HowToSetUpIdentifiersContent", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property HowToSetUpIdentifiersTitle() As String
			Get
				Return ResourceManager.GetString("HowToSetUpIdentifiersTitle", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property HowToTransferNamesText() As String
			Get
				Return ResourceManager.GetString("HowToTransferNamesText", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property HowToTransferNamesTitle() As String
			Get
				Return ResourceManager.GetString("HowToTransferNamesTitle", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property HowToUseDlgContent() As String
			Get
				Return ResourceManager.GetString("HowToUseDlgContent", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property HowToUseDlgTitle() As String
			Get
				Return ResourceManager.GetString("HowToUseDlgTitle", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property HowToXferResHeader() As String
			Get
				Return ResourceManager.GetString("HowToXferResHeader", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property HowToXferResText() As String
			Get
				Return ResourceManager.GetString("HowToXferResText", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property HTParsePickListFileError() As String
			Get
				Return ResourceManager.GetString("HTParsePickListFileError", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property HTPhysicianIDNotFound() As String
			Get
				Return ResourceManager.GetString("HTPhysicianIDNotFound", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property HTPhysiciansPickListempty() As String
			Get
				Return ResourceManager.GetString("HTPhysiciansPickListempty", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property HTPhysiciansPickListFileNotFound() As String
			Get
				Return ResourceManager.GetString("HTPhysiciansPickListFileNotFound", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property HTPhysiciansPickListNotAvailable() As String
			Get
				Return ResourceManager.GetString("HTPhysiciansPickListNotAvailable", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property IA() As System.Drawing.Icon
			Get
				Dim obj As Object = ResourceManager.GetObject("IA", resourceCulture)
				Return CType(obj,System.Drawing.Icon)
			End Get
		End Property
		
		Public ReadOnly Property ImageFiles() As String
			Get
				Return ResourceManager.GetString("ImageFiles", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ImportAreYouSure() As String
			Get
				Return ResourceManager.GetString("ImportAreYouSure", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ImportBirthWeightError() As String
			Get
				Return ResourceManager.GetString("ImportBirthWeightError", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ImportChoosePatientInfoImportFile() As String
			Get
				Return ResourceManager.GetString("ImportChoosePatientInfoImportFile", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ImportCompleted() As String
			Get
				Return ResourceManager.GetString("ImportCompleted", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ImportDateInTheFuture() As String
			Get
				Return ResourceManager.GetString("ImportDateInTheFuture", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ImportErrorsFound() As String
			Get
				Return ResourceManager.GetString("ImportErrorsFound", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ImportFileNotFound() As String
			Get
				Return ResourceManager.GetString("ImportFileNotFound", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ImportHeaderShouldBeTextValue() As String
			Get
				Return ResourceManager.GetString("ImportHeaderShouldBeTextValue", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ImportInvalidType() As String
			Get
				Return ResourceManager.GetString("ImportInvalidType", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ImportKeyDataMissing() As String
			Get
				Return ResourceManager.GetString("ImportKeyDataMissing", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ImportNumberTooLarge() As String
			Get
				Return ResourceManager.GetString("ImportNumberTooLarge", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ImportOnlyAOrBallowed() As String
			Get
				Return ResourceManager.GetString("ImportOnlyAOrBallowed", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ImportPatientIDAlreadyExists() As String
			Get
				Return ResourceManager.GetString("ImportPatientIDAlreadyExists", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ImportPatientIDDuplicatedInSpreadsheet() As String
			Get
				Return ResourceManager.GetString("ImportPatientIDDuplicatedInSpreadsheet", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ImportRequiredItemsMissing() As String
			Get
				Return ResourceManager.GetString("ImportRequiredItemsMissing", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ImportSizeTooLarge() As String
			Get
				Return ResourceManager.GetString("ImportSizeTooLarge", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ImportSpreadsheetFiles() As String
			Get
				Return ResourceManager.GetString("ImportSpreadsheetFiles", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ImportUnableToLoadFile() As String
			Get
				Return ResourceManager.GetString("ImportUnableToLoadFile", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ImportUnrecognizedColumns() As String
			Get
				Return ResourceManager.GetString("ImportUnrecognizedColumns", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ImportUnrecognizedOneCharValue() As String
			Get
				Return ResourceManager.GetString("ImportUnrecognizedOneCharValue", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ImportUserOutcomeAndDate() As String
			Get
				Return ResourceManager.GetString("ImportUserOutcomeAndDate", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ImportWorkSheetNotFound() As String
			Get
				Return ResourceManager.GetString("ImportWorkSheetNotFound", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property IncompatibleRecordVersion() As String
			Get
				Return ResourceManager.GetString("IncompatibleRecordVersion", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property IncreaseChartSize() As String
			Get
				Return ResourceManager.GetString("IncreaseChartSize", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Inpatient() As String
			Get
				Return ResourceManager.GetString("Inpatient", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property InProgress() As String
			Get
				Return ResourceManager.GetString("InProgress", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property InstrTestsExported() As String
			Get
				Return ResourceManager.GetString("InstrTestsExported", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property InstrTestsPrintedOn() As String
			Get
				Return ResourceManager.GetString("InstrTestsPrintedOn", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property InstrumentColon3Args() As String
			Get
				Return ResourceManager.GetString("InstrumentColon3Args", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property InstrumentNotInLRMode() As String
			Get
				Return ResourceManager.GetString("InstrumentNotInLRMode", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property InstrumentSerial() As String
			Get
				Return ResourceManager.GetString("InstrumentSerial", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Evrovex_CMYK_small() As System.Drawing.Bitmap
			Get
				Dim obj As Object = ResourceManager.GetObject("Evrovex_CMYK_small", resourceCulture)
				Return CType(obj,System.Drawing.Bitmap)
			End Get
		End Property
		
		Public ReadOnly Property Evrovex_Logo_large() As System.Drawing.Bitmap
			Get
				Dim obj As Object = ResourceManager.GetObject("Evrovex_Logo_large", resourceCulture)
				Return CType(obj,System.Drawing.Bitmap)
			End Get
		End Property
		
		Public ReadOnly Property InvalidFrequency() As String
			Get
				Return ResourceManager.GetString("InvalidFrequency", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property InvalidNumberFrequencies() As String
			Get
				Return ResourceManager.GetString("InvalidNumberFrequencies", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property InvalidTestID() As String
			Get
				Return ResourceManager.GetString("InvalidTestID", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property InvalidTestType() As String
			Get
				Return ResourceManager.GetString("InvalidTestType", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Language() As String
			Get
				Return ResourceManager.GetString("Language", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property LanguageXWillBeInUse() As String
			Get
				Return ResourceManager.GetString("LanguageXWillBeInUse", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property LastName() As String
			Get
				Return ResourceManager.GetString("LastName", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Left() As String
			Get
				Return ResourceManager.GetString("Left", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property LoadingDisplayBoardFirmware() As String
			Get
				Return ResourceManager.GetString("LoadingDisplayBoardFirmware", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property LoadingDisplayBoardFont() As String
			Get
				Return ResourceManager.GetString("LoadingDisplayBoardFont", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property LocateHTPickListFolder() As String
			Get
				Return ResourceManager.GetString("LocateHTPickListFolder", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property LogFile() As String
			Get
				Return ResourceManager.GetString("LogFile", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property M() As System.Drawing.Icon
			Get
				Dim obj As Object = ResourceManager.GetObject("M", resourceCulture)
				Return CType(obj,System.Drawing.Icon)
			End Get
		End Property
		
		Public ReadOnly Property M_XP() As System.Drawing.Icon
			Get
				Dim obj As Object = ResourceManager.GetObject("M_XP", resourceCulture)
				Return CType(obj,System.Drawing.Icon)
			End Get
		End Property
		
		Public ReadOnly Property DRATELIO_384x24_BW() As System.Drawing.Bitmap
			Get
				Dim obj As Object = ResourceManager.GetObject("DRATELIO_384x24_BW", resourceCulture)
				Return CType(obj,System.Drawing.Bitmap)
			End Get
		End Property
		
		Public ReadOnly Property DratelioLogo454x83() As System.Drawing.Bitmap
			Get
				Dim obj As Object = ResourceManager.GetObject("DratelioLogo454x83", resourceCulture)
				Return CType(obj,System.Drawing.Bitmap)
			End Get
		End Property
		
		Public ReadOnly Property MainBoardFWEtc() As String
			Get
				Return ResourceManager.GetString("MainBoardFWEtc", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property MakeSureIinstrumentIsPluggedIn() As String
			Get
				Return ResourceManager.GetString("MakeSureIinstrumentIsPluggedIn", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Male() As String
			Get
				Return ResourceManager.GetString("Male", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ManualReset() As String
			Get
				Return ResourceManager.GetString("ManualReset", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property MasculineShort() As String
			Get
				Return ResourceManager.GetString("MasculineShort", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Min() As String
			Get
				Return ResourceManager.GetString("Min", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property MinimumDisplayHWVersionEtc() As String
			Get
				Return ResourceManager.GetString("MinimumDisplayHWVersionEtc", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property MotherDateOfBirth() As String
			Get
				Return ResourceManager.GetString("MotherDateOfBirth", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property MotherFirstName() As String
			Get
				Return ResourceManager.GetString("MotherFirstName", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property MotherLastName() As String
			Get
				Return ResourceManager.GetString("MotherLastName", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property MotherMaidenName() As String
			Get
				Return ResourceManager.GetString("MotherMaidenName", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property MultipleDevicesDetected() As String
			Get
				Return ResourceManager.GetString("MultipleDevicesDetected", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property NewFirstName() As String
			Get
				Return ResourceManager.GetString("NewFirstName", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property NewLastName() As String
			Get
				Return ResourceManager.GetString("NewLastName", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property NewPatientInformation() As String
			Get
				Return ResourceManager.GetString("NewPatientInformation", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property NoDOB() As String
			Get
				Return ResourceManager.GetString("NoDOB", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property NoDTPTransferWithNamesPresent() As String
			Get
				Return ResourceManager.GetString("NoDTPTransferWithNamesPresent", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property NoFirstName() As String
			Get
				Return ResourceManager.GetString("NoFirstName", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property NoFrequencyDataIsAvailable() As String
			Get
				Return ResourceManager.GetString("NoFrequencyDataIsAvailable", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property NoLastName() As String
			Get
				Return ResourceManager.GetString("NoLastName", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property NoMotherLastName() As String
			Get
				Return ResourceManager.GetString("NoMotherLastName", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property NoPatientID() As String
			Get
				Return ResourceManager.GetString("NoPatientID", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Norecordsexported() As String
			Get
				Return ResourceManager.GetString("Norecordsexported", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Notes() As String
			Get
				Return ResourceManager.GetString("Notes", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property NotScreened() As String
			Get
				Return ResourceManager.GetString("NotScreened", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property NTOBrokenAppointment() As String
			Get
				Return ResourceManager.GetString("NTOBrokenAppointment", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property NTODeceased() As String
			Get
				Return ResourceManager.GetString("NTODeceased", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property NTOFollowUpDiscontinued() As String
			Get
				Return ResourceManager.GetString("NTOFollowUpDiscontinued", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property NTOLocateLost() As String
			Get
				Return ResourceManager.GetString("NTOLocateLost", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property NTOMissed() As String
			Get
				Return ResourceManager.GetString("NTOMissed", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property NTONoScrnDX() As String
			Get
				Return ResourceManager.GetString("NTONoScrnDX", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property NTORefused() As String
			Get
				Return ResourceManager.GetString("NTORefused", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property NTOScheduled() As String
			Get
				Return ResourceManager.GetString("NTOScheduled", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property NTOTransferred() As String
			Get
				Return ResourceManager.GetString("NTOTransferred", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property NurseryType() As String
			Get
				Return ResourceManager.GetString("NurseryType", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ObtainingDeviceInfo() As String
			Get
				Return ResourceManager.GetString("ObtainingDeviceInfo", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property OldEar() As String
			Get
				Return ResourceManager.GetString("OldEar", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property OldFirstName() As String
			Get
				Return ResourceManager.GetString("OldFirstName", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property OldLastName() As String
			Get
				Return ResourceManager.GetString("OldLastName", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property OneTest() As String
			Get
				Return ResourceManager.GetString("OneTest", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Operationwascanceled() As String
			Get
				Return ResourceManager.GetString("Operationwascanceled", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Outpatient() As String
			Get
				Return ResourceManager.GetString("Outpatient", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Overall() As String
			Get
				Return ResourceManager.GetString("Overall", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PASS() As String
			Get
				Return ResourceManager.GetString("PASS", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Pass1Character() As String
			Get
				Return ResourceManager.GetString("Pass1Character", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PassCriteriaAmplitude() As String
			Get
				Return ResourceManager.GetString("PassCriteriaAmplitude", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PassCriteriaFrequencies() As String
			Get
				Return ResourceManager.GetString("PassCriteriaFrequencies", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PassCriteriaSNR() As String
			Get
				Return ResourceManager.GetString("PassCriteriaSNR", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PassSNR() As String
			Get
				Return ResourceManager.GetString("PassSNR", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PathNotSpecified() As String
			Get
				Return ResourceManager.GetString("PathNotSpecified", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PatientDifferentDatabaseTreatedAsUnnamed() As String
			Get
				Return ResourceManager.GetString("PatientDifferentDatabaseTreatedAsUnnamed", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PatientID() As String
			Get
				Return ResourceManager.GetString("PatientID", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PatientIDAlreadyExists() As String
			Get
				Return ResourceManager.GetString("PatientIDAlreadyExists", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PatientWithOIDNotFoundTreatedAsUnnamed() As String
			Get
				Return ResourceManager.GetString("PatientWithOIDNotFoundTreatedAsUnnamed", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PDFExportFolder() As String
			Get
				Return ResourceManager.GetString("PDFExportFolder", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PDFExportFolderLocation() As String
			Get
				Return ResourceManager.GetString("PDFExportFolderLocation", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PDFFiles() As String
			Get
				Return ResourceManager.GetString("PDFFiles", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PercentageOfOther() As String
			Get
				Return ResourceManager.GetString("PercentageOfOther", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PercentageOfPASS() As String
			Get
				Return ResourceManager.GetString("PercentageOfPASS", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PercentageOfREFER() As String
			Get
				Return ResourceManager.GetString("PercentageOfREFER", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Physician() As String
			Get
				Return ResourceManager.GetString("Physician", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PleaseEnterAtLeastLastNameOrID() As String
			Get
				Return ResourceManager.GetString("PleaseEnterAtLeastLastNameOrID", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PleaseSelectPatientsOrTests() As String
			Get
				Return ResourceManager.GetString("PleaseSelectPatientsOrTests", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PleaseSelectPatientsOrTestsToDelete() As String
			Get
				Return ResourceManager.GetString("PleaseSelectPatientsOrTestsToDelete", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PrintingQuickTestsContent() As String
			Get
				Return ResourceManager.GetString("PrintingQuickTestsContent", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PrintingQuickTestsTitle() As String
			Get
				Return ResourceManager.GetString("PrintingQuickTestsTitle", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PrintingTestsContent() As String
			Get
				Return ResourceManager.GetString("PrintingTestsContent", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PrintingTestsTitle() As String
			Get
				Return ResourceManager.GetString("PrintingTestsTitle", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ProbeSerial() As String
			Get
				Return ResourceManager.GetString("ProbeSerial", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PromptForNameSupertipContent() As String
			Get
				Return ResourceManager.GetString("PromptForNameSupertipContent", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property PromptForNameSupertipTitle() As String
			Get
				Return ResourceManager.GetString("PromptForNameSupertipTitle", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ProtocolName() As String
			Get
				Return ResourceManager.GetString("ProtocolName", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ProtocolNameColon() As String
			Get
				Return ResourceManager.GetString("ProtocolNameColon", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ReadyOrWaitingOnPC() As String
			Get
				Return ResourceManager.GetString("ReadyOrWaitingOnPC", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ReassigningTestsToADifferentPatient() As String
			Get
				Return ResourceManager.GetString("ReassigningTestsToADifferentPatient", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property recordsexportedtofile() As String
			Get
				Return ResourceManager.GetString("recordsexportedtofile", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property RedCheckmark() As System.Drawing.Bitmap
			Get
				Dim obj As Object = ResourceManager.GetObject("RedCheckmark", resourceCulture)
				Return CType(obj,System.Drawing.Bitmap)
			End Get
		End Property
		
		Public ReadOnly Property REFER() As String
			Get
				Return ResourceManager.GetString("REFER", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Refer1Character() As String
			Get
				Return ResourceManager.GetString("Refer1Character", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ReflashCompletePowerOff() As String
			Get
				Return ResourceManager.GetString("ReflashCompletePowerOff", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ReflashingDisplayBoard() As String
			Get
				Return ResourceManager.GetString("ReflashingDisplayBoard", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ReflashingMainBoard() As String
			Get
				Return ResourceManager.GetString("ReflashingMainBoard", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property RemoveAllFromInstrument() As String
			Get
				Return ResourceManager.GetString("RemoveAllFromInstrument", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Result() As String
			Get
				Return ResourceManager.GetString("Result", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Right() As String
			Get
				Return ResourceManager.GetString("Right", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property RightClickForAdditionalOptions() As String
			Get
				Return ResourceManager.GetString("RightClickForAdditionalOptions", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Savedatabaseas() As String
			Get
				Return ResourceManager.GetString("Savedatabaseas", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property SaveTestResultsTo() As String
			Get
				Return ResourceManager.GetString("SaveTestResultsTo", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ScreeningStatus() As String
			Get
				Return ResourceManager.GetString("ScreeningStatus", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property SealError() As String
			Get
				Return ResourceManager.GetString("SealError", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Sec() As String
			Get
				Return ResourceManager.GetString("Sec", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property SecondOrdinal() As String
			Get
				Return ResourceManager.GetString("SecondOrdinal", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Settings() As String
			Get
				Return ResourceManager.GetString("Settings", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property SettingsAndAudit() As String
			Get
				Return ResourceManager.GetString("SettingsAndAudit", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Seventh() As String
			Get
				Return ResourceManager.GetString("Seventh", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Sex() As String
			Get
				Return ResourceManager.GetString("Sex", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property SignaltoNoiseRatio() As String
			Get
				Return ResourceManager.GetString("SignaltoNoiseRatio", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property SingleBaby() As String
			Get
				Return ResourceManager.GetString("SingleBaby", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Sixth() As String
			Get
				Return ResourceManager.GetString("Sixth", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Stage() As String
			Get
				Return ResourceManager.GetString("Stage", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property StartingtotransferXResults() As String
			Get
				Return ResourceManager.GetString("StartingtotransferXResults", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Statistics() As String
			Get
				Return ResourceManager.GetString("Statistics", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property StatusObtainingpatientidentification() As String
			Get
				Return ResourceManager.GetString("StatusObtainingpatientidentification", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property StoreNames() As String
			Get
				Return ResourceManager.GetString("StoreNames", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property StructureOfDatabaseNeedsConversion() As String
			Get
				Return ResourceManager.GetString("StructureOfDatabaseNeedsConversion", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property TAvg() As String
			Get
				Return ResourceManager.GetString("TAvg", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property TDate() As String
			Get
				Return ResourceManager.GetString("TDate", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property TE() As String
			Get
				Return ResourceManager.GetString("TE", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property TEOAETransientDashEvokedOtoacousticEmissionTestReport() As String
			Get
				Return ResourceManager.GetString("TEOAETransientDashEvokedOtoacousticEmissionTestReport", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Test() As String
			Get
				Return ResourceManager.GetString("Test", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property TestDateAndTime() As String
			Get
				Return ResourceManager.GetString("TestDateAndTime", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Tester() As String
			Get
				Return ResourceManager.GetString("Tester", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property TestFacility() As String
			Get
				Return ResourceManager.GetString("TestFacility", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property TestNumber() As String
			Get
				Return ResourceManager.GetString("TestNumber", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property TestResults() As String
			Get
				Return ResourceManager.GetString("TestResults", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Tests() As String
			Get
				Return ResourceManager.GetString("Tests", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property TestsAssigned() As String
			Get
				Return ResourceManager.GetString("TestsAssigned", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property TestsFoundWithSameDateTime() As String
			Get
				Return ResourceManager.GetString("TestsFoundWithSameDateTime", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property TestsPrintedOn() As String
			Get
				Return ResourceManager.GetString("TestsPrintedOn", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property TestsReceived() As String
			Get
				Return ResourceManager.GetString("TestsReceived", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Testswillbedeleted() As String
			Get
				Return ResourceManager.GetString("Testswillbedeleted", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property TestType() As String
			Get
				Return ResourceManager.GetString("TestType", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Therearenorecordstoexport() As String
			Get
				Return ResourceManager.GetString("Therearenorecordstoexport", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Therearenoresults() As String
			Get
				Return ResourceManager.GetString("Therearenoresults", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ThereAreNoTestsToPrint() As String
			Get
				Return ResourceManager.GetString("ThereAreNoTestsToPrint", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property thereareXtestAreYouSure() As String
			Get
				Return ResourceManager.GetString("thereareXtestAreYouSure", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property TherewereXincompleterecords() As String
			Get
				Return ResourceManager.GetString("TherewereXincompleterecords", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Third() As String
			Get
				Return ResourceManager.GetString("Third", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property TimedOut() As String
			Get
				Return ResourceManager.GetString("TimedOut", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property TimeOfBirth() As String
			Get
				Return ResourceManager.GetString("TimeOfBirth", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property TotalNumberOfTests() As String
			Get
				Return ResourceManager.GetString("TotalNumberOfTests", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Transfer() As String
			Get
				Return ResourceManager.GetString("Transfer", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property TransferCompleted() As String
			Get
				Return ResourceManager.GetString("TransferCompleted", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property TransferListHint() As String
			Get
				Return ResourceManager.GetString("TransferListHint", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property TransferStarted() As String
			Get
				Return ResourceManager.GetString("TransferStarted", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property UnableToDetectDevice() As String
			Get
				Return ResourceManager.GetString("UnableToDetectDevice", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property UnableToFindLabelPrinter() As String
			Get
				Return ResourceManager.GetString("UnableToFindLabelPrinter", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property UnableToOpenDatabaseEx() As String
			Get
				Return ResourceManager.GetString("UnableToOpenDatabaseEx", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Unavailable() As String
			Get
				Return ResourceManager.GetString("Unavailable", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Unnamed() As String
			Get
				Return ResourceManager.GetString("Unnamed", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property UnrecognizedTestOutcome() As String
			Get
				Return ResourceManager.GetString("UnrecognizedTestOutcome", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property UnsupportedDevice() As String
			Get
				Return ResourceManager.GetString("UnsupportedDevice", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property UpdateConnectToPC() As String
			Get
				Return ResourceManager.GetString("UpdateConnectToPC", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property UseDefaultPDFFileNameSupertipContent() As String
			Get
				Return ResourceManager.GetString("UseDefaultPDFFileNameSupertipContent", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property UseDefaultPDFFileNameSupertipTitle() As String
			Get
				Return ResourceManager.GetString("UseDefaultPDFFileNameSupertipTitle", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property UseOnePerPageSupertipContent() As String
			Get
				Return ResourceManager.GetString("UseOnePerPageSupertipContent", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property UseOnePerPageSupertipTitle() As String
			Get
				Return ResourceManager.GetString("UseOnePerPageSupertipTitle", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property User() As String
			Get
				Return ResourceManager.GetString("User", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property UserOutcome() As String
			Get
				Return ResourceManager.GetString("UserOutcome", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property UserOutcomeDate() As String
			Get
				Return ResourceManager.GetString("UserOutcomeDate", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property UsingDatabaseAt() As String
			Get
				Return ResourceManager.GetString("UsingDatabaseAt", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property VerifyingMainboardFirmware() As String
			Get
				Return ResourceManager.GetString("VerifyingMainboardFirmware", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Version() As String
			Get
				Return ResourceManager.GetString("Version", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ViewAsSpreadsheetSupertipContent() As String
			Get
				Return ResourceManager.GetString("ViewAsSpreadsheetSupertipContent", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property ViewAsSpreadsheetSupertipTitle() As String
			Get
				Return ResourceManager.GetString("ViewAsSpreadsheetSupertipTitle", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property WA() As System.Drawing.Icon
			Get
				Dim obj As Object = ResourceManager.GetObject("WA", resourceCulture)
				Return CType(obj,System.Drawing.Icon)
			End Get
		End Property
		
		Public ReadOnly Property WaitAnotherProgram() As String
			Get
				Return ResourceManager.GetString("WaitAnotherProgram", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property WaitingForComportToRecycle() As String
			Get
				Return ResourceManager.GetString("WaitingForComportToRecycle", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property WaitingForDisplayBoardReboot() As String
			Get
				Return ResourceManager.GetString("WaitingForDisplayBoardReboot", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property WaitingForInstrumentToRespondOn() As String
			Get
				Return ResourceManager.GetString("WaitingForInstrumentToRespondOn", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property WaitingOnPC() As String
			Get
				Return ResourceManager.GetString("WaitingOnPC", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Warning() As String
			Get
				Return ResourceManager.GetString("Warning", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property WarningDisplayBoardNewer() As String
			Get
				Return ResourceManager.GetString("WarningDisplayBoardNewer", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property WarningMainBoardNewer() As String
			Get
				Return ResourceManager.GetString("WarningMainBoardNewer", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property RenbeTor_CMYK_small() As System.Drawing.Bitmap
			Get
				Dim obj As Object = ResourceManager.GetObject("RenbeTor_CMYK_small", resourceCulture)
				Return CType(obj,System.Drawing.Bitmap)
			End Get
		End Property
		
		Public ReadOnly Property RenbeTor_Logo_large() As System.Drawing.Bitmap
			Get
				Dim obj As Object = ResourceManager.GetObject("RenbeTor_Logo_large", resourceCulture)
				Return CType(obj,System.Drawing.Bitmap)
			End Get
		End Property
		
		Public ReadOnly Property WhichALLTestResultsContent() As String
			Get
				Return ResourceManager.GetString("WhichALLTestResultsContent", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property WhichALLTestResultsContentOZ() As String
			Get
				Return ResourceManager.GetString("WhichALLTestResultsContentOZ", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property WhichTestResultsContent() As String
			Get
				Return ResourceManager.GetString("WhichTestResultsContent", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property WhichTestResultsContentOZ() As String
			Get
				Return ResourceManager.GetString("WhichTestResultsContentOZ", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property WhichTestResultsTitle() As String
			Get
				Return ResourceManager.GetString("WhichTestResultsTitle", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property WillExitNewDatabase() As String
			Get
				Return ResourceManager.GetString("WillExitNewDatabase", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Wireless() As String
			Get
				Return ResourceManager.GetString("Wireless", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property WritingMainboardFirmware() As String
			Get
				Return ResourceManager.GetString("WritingMainboardFirmware", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property XrecordsexportedtofileY() As String
			Get
				Return ResourceManager.GetString("XrecordsexportedtofileY", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property Xtests() As String
			Get
				Return ResourceManager.GetString("Xtests", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property YouAreAboutToDeleteAllRecentTests() As String
			Get
				Return ResourceManager.GetString("YouAreAboutToDeleteAllRecentTests", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property YouAreAboutToDeletePatient() As String
			Get
				Return ResourceManager.GetString("YouAreAboutToDeletePatient", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property YouAreAboutToDeletePatients() As String
			Get
				Return ResourceManager.GetString("YouAreAboutToDeletePatients", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property YouAreAboutToDeleteXTests() As String
			Get
				Return ResourceManager.GetString("YouAreAboutToDeleteXTests", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property YouAreAboutToReplace() As String
			Get
				Return ResourceManager.GetString("YouAreAboutToReplace", resourceCulture)
			End Get
		End Property
		
		Public ReadOnly Property YouCanPostponeConversionByClickingCancel() As String
			Get
				Return ResourceManager.GetString("YouCanPostponeConversionByClickingCancel", resourceCulture)
			End Get
		End Property
	End Module
End Namespace
