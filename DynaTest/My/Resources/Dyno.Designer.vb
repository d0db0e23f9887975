Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class Dyno

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DynaTest.Dyno", GetType(Dyno).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property eAlternatorOverspeed() As String
            Get
                Return ResourceManager.GetString("eAlternatorOverspeed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eAppRun() As String
            Get
                Return ResourceManager.GetString("eAppRun", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eAppRunning() As String
            Get
                Return ResourceManager.GetString("eAppRunning", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eAuthBCC() As String
            Get
                Return ResourceManager.GetString("eAuthBCC", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eAuthCommandMissmatch() As String
            Get
                Return ResourceManager.GetString("eAuthCommandMissmatch", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eAuthLength() As String
            Get
                Return ResourceManager.GetString("eAuthLength", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eAuthMachine() As String
            Get
                Return ResourceManager.GetString("eAuthMachine", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eAuthProductMissmatch() As String
            Get
                Return ResourceManager.GetString("eAuthProductMissmatch", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eBlankDBMissing() As String
            Get
                Return ResourceManager.GetString("eBlankDBMissing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eBlowerOverload() As String
            Get
                Return ResourceManager.GetString("eBlowerOverload", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eCloseComm() As String
            Get
                Return ResourceManager.GetString("eCloseComm", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eCommException() As String
            Get
                Return ResourceManager.GetString("eCommException", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eCommTooMany() As String
            Get
                Return ResourceManager.GetString("eCommTooMany", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eDBError() As String
            Get
                Return ResourceManager.GetString("eDBError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eDBFileLocked() As String
            Get
                Return ResourceManager.GetString("eDBFileLocked", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eDbLocked() As String
            Get
                Return ResourceManager.GetString("eDbLocked", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eDBMissing() As String
            Get
                Return ResourceManager.GetString("eDBMissing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eDBMove() As String
            Get
                Return ResourceManager.GetString("eDBMove", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eDbTabLocked() As String
            Get
                Return ResourceManager.GetString("eDbTabLocked", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eDbUpdateFail() As String
            Get
                Return ResourceManager.GetString("eDbUpdateFail", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eDBVersion1() As String
            Get
                Return ResourceManager.GetString("eDBVersion1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eDBVersion2() As String
            Get
                Return ResourceManager.GetString("eDBVersion2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eDBVersion3() As String
            Get
                Return ResourceManager.GetString("eDBVersion3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eDBVersion4() As String
            Get
                Return ResourceManager.GetString("eDBVersion4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eDBVersion5() As String
            Get
                Return ResourceManager.GetString("eDBVersion5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eDialog() As String
            Get
                Return ResourceManager.GetString("eDialog", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eDynoError() As String
            Get
                Return ResourceManager.GetString("eDynoError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eElementsTooHot() As String
            Get
                Return ResourceManager.GetString("eElementsTooHot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eEnginePTORatioRequired() As String
            Get
                Return ResourceManager.GetString("eEnginePTORatioRequired", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eEngineRatedSpeedDoesntMatch() As String
            Get
                Return ResourceManager.GetString("eEngineRatedSpeedDoesntMatch", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eEngineRatedSpeedOutOfRange() As String
            Get
                Return ResourceManager.GetString("eEngineRatedSpeedOutOfRange", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eEngineRatio() As String
            Get
                Return ResourceManager.GetString("eEngineRatio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eExportFailed() As String
            Get
                Return ResourceManager.GetString("eExportFailed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eFailLoadTest() As String
            Get
                Return ResourceManager.GetString("eFailLoadTest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eFailSaveTest() As String
            Get
                Return ResourceManager.GetString("eFailSaveTest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eFailTestNo() As String
            Get
                Return ResourceManager.GetString("eFailTestNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eFanOverload() As String
            Get
                Return ResourceManager.GetString("eFanOverload", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eFieldCurrentTooHigh() As String
            Get
                Return ResourceManager.GetString("eFieldCurrentTooHigh", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eFieldMOSFEThot() As String
            Get
                Return ResourceManager.GetString("eFieldMOSFEThot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eGearBoxSwitchFault() As String
            Get
                Return ResourceManager.GetString("eGearBoxSwitchFault", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eHelpFile() As String
            Get
                Return ResourceManager.GetString("eHelpFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eHelpFileMissing() As String
            Get
                Return ResourceManager.GetString("eHelpFileMissing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eImageLoad() As String
            Get
                Return ResourceManager.GetString("eImageLoad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eImportFailed() As String
            Get
                Return ResourceManager.GetString("eImportFailed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eInstrumentationFault() As String
            Get
                Return ResourceManager.GetString("eInstrumentationFault", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eLangSave() As String
            Get
                Return ResourceManager.GetString("eLangSave", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eMenuFail() As String
            Get
                Return ResourceManager.GetString("eMenuFail", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eNewDB() As String
            Get
                Return ResourceManager.GetString("eNewDB", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eNoEngineRatedSpeed() As String
            Get
                Return ResourceManager.GetString("eNoEngineRatedSpeed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eNoImage() As String
            Get
                Return ResourceManager.GetString("eNoImage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eNoMessagesAtDyn() As String
            Get
                Return ResourceManager.GetString("eNoMessagesAtDyn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eNoPTORatedSpeed() As String
            Get
                Return ResourceManager.GetString("eNoPTORatedSpeed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eNotValid() As String
            Get
                Return ResourceManager.GetString("eNotValid", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eNotValidFileSpeedProgram() As String
            Get
                Return ResourceManager.GetString("eNotValidFileSpeedProgram", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eNotValidSpeedProgram() As String
            Get
                Return ResourceManager.GetString("eNotValidSpeedProgram", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eOccurred() As String
            Get
                Return ResourceManager.GetString("eOccurred", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eOccurredTest() As String
            Get
                Return ResourceManager.GetString("eOccurredTest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eOilPressureLow() As String
            Get
                Return ResourceManager.GetString("eOilPressureLow", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eOpenComm() As String
            Get
                Return ResourceManager.GetString("eOpenComm", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eOutOfRange() As String
            Get
                Return ResourceManager.GetString("eOutOfRange", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eOverVoltModuleFault() As String
            Get
                Return ResourceManager.GetString("eOverVoltModuleFault", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ePhaseInbalance() As String
            Get
                Return ResourceManager.GetString("ePhaseInbalance", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ePrint() As String
            Get
                Return ResourceManager.GetString("ePrint", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ePrintPreview() As String
            Get
                Return ResourceManager.GetString("ePrintPreview", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ePTOGuardOpen() As String
            Get
                Return ResourceManager.GetString("ePTOGuardOpen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ePTORatedSpeedDoesntMatch() As String
            Get
                Return ResourceManager.GetString("ePTORatedSpeedDoesntMatch", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ePTORatedSpeedOutOfRange() As String
            Get
                Return ResourceManager.GetString("ePTORatedSpeedOutOfRange", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ePTOTestInEngineMode() As String
            Get
                Return ResourceManager.GetString("ePTOTestInEngineMode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ePTOTestInEngineModeWithRatedSpeed() As String
            Get
                Return ResourceManager.GetString("ePTOTestInEngineModeWithRatedSpeed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eRegSave() As String
            Get
                Return ResourceManager.GetString("eRegSave", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eScreenLoad() As String
            Get
                Return ResourceManager.GetString("eScreenLoad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eSetStatus() As String
            Get
                Return ResourceManager.GetString("eSetStatus", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eTestError() As String
            Get
                Return ResourceManager.GetString("eTestError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eTopDoorOpen() As String
            Get
                Return ResourceManager.GetString("eTopDoorOpen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eUnits() As String
            Get
                Return ResourceManager.GetString("eUnits", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eValueRequired() As String
            Get
                Return ResourceManager.GetString("eValueRequired", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eVoltageTooHigh() As String
            Get
                Return ResourceManager.GetString("eVoltageTooHigh", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eWindingsTooHot() As String
            Get
                Return ResourceManager.GetString("eWindingsTooHot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iActivation() As String
            Get
                Return ResourceManager.GetString("iActivation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAddress() As String
            Get
                Return ResourceManager.GetString("iAddress", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAdmin() As String
            Get
                Return ResourceManager.GetString("iAdmin", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAllFiles() As String
            Get
                Return ResourceManager.GetString("iAllFiles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAltitude() As String
            Get
                Return ResourceManager.GetString("iAltitude", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAltitudeUnit() As String
            Get
                Return ResourceManager.GetString("iAltitudeUnit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iApplicationAbout() As String
            Get
                Return ResourceManager.GetString("iApplicationAbout", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iApplicationEnumeration1() As String
            Get
                Return ResourceManager.GetString("iApplicationEnumeration1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iApplicationEnumeration2() As String
            Get
                Return ResourceManager.GetString("iApplicationEnumeration2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAuthAdmin() As String
            Get
                Return ResourceManager.GetString("iAuthAdmin", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAuthExpired() As String
            Get
                Return ResourceManager.GetString("iAuthExpired", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAuthInvalidKey() As String
            Get
                Return ResourceManager.GetString("iAuthInvalidKey", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAuthNoExpiry() As String
            Get
                Return ResourceManager.GetString("iAuthNoExpiry", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAuthNone() As String
            Get
                Return ResourceManager.GetString("iAuthNone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAuto() As String
            Get
                Return ResourceManager.GetString("iAuto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAutoBedInPower() As String
            Get
                Return ResourceManager.GetString("iAutoBedInPower", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAutoBedInSpeed() As String
            Get
                Return ResourceManager.GetString("iAutoBedInSpeed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAutoInfoBedInNone() As String
            Get
                Return ResourceManager.GetString("iAutoInfoBedInNone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAutoInfoBedInPwr() As String
            Get
                Return ResourceManager.GetString("iAutoInfoBedInPwr", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAutoInfoBedInSpd() As String
            Get
                Return ResourceManager.GetString("iAutoInfoBedInSpd", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAutoInfoStandard() As String
            Get
                Return ResourceManager.GetString("iAutoInfoStandard", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAutoInfoWarmUp() As String
            Get
                Return ResourceManager.GetString("iAutoInfoWarmUp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAutoNoWarmUp() As String
            Get
                Return ResourceManager.GetString("iAutoNoWarmUp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAutoRepeat() As String
            Get
                Return ResourceManager.GetString("iAutoRepeat", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAutoSetup() As String
            Get
                Return ResourceManager.GetString("iAutoSetup", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAutoStep() As String
            Get
                Return ResourceManager.GetString("iAutoStep", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAutoTest() As String
            Get
                Return ResourceManager.GetString("iAutoTest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAutoWarmUp() As String
            Get
                Return ResourceManager.GetString("iAutoWarmUp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAutoWarmUp10() As String
            Get
                Return ResourceManager.GetString("iAutoWarmUp10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAutoWarmUp15() As String
            Get
                Return ResourceManager.GetString("iAutoWarmUp15", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAutoWarmUp20() As String
            Get
                Return ResourceManager.GetString("iAutoWarmUp20", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAutoWarmUp30() As String
            Get
                Return ResourceManager.GetString("iAutoWarmUp30", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAutoWarmUp5() As String
            Get
                Return ResourceManager.GetString("iAutoWarmUp5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iAutoWith() As String
            Get
                Return ResourceManager.GetString("iAutoWith", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iBarometricPressure() As String
            Get
                Return ResourceManager.GetString("iBarometricPressure", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iBmp() As String
            Get
                Return ResourceManager.GetString("iBmp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iCancel() As String
            Get
                Return ResourceManager.GetString("iCancel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iCapacityUnit() As String
            Get
                Return ResourceManager.GetString("iCapacityUnit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iClose() As String
            Get
                Return ResourceManager.GetString("iClose", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iClrPower() As String
            Get
                Return ResourceManager.GetString("iClrPower", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iClrTorque() As String
            Get
                Return ResourceManager.GetString("iClrTorque", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iCollate() As String
            Get
                Return ResourceManager.GetString("iCollate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iColoursMore() As String
            Get
                Return ResourceManager.GetString("iColoursMore", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iComments() As String
            Get
                Return ResourceManager.GetString("iComments", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iCompacted() As String
            Get
                Return ResourceManager.GetString("iCompacted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iCompacting() As String
            Get
                Return ResourceManager.GetString("iCompacting", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iCompany() As String
            Get
                Return ResourceManager.GetString("iCompany", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iCompare() As String
            Get
                Return ResourceManager.GetString("iCompare", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iCompareTest() As String
            Get
                Return ResourceManager.GetString("iCompareTest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iCompress() As String
            Get
                Return ResourceManager.GetString("iCompress", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iConditions() As String
            Get
                Return ResourceManager.GetString("iConditions", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iConstSpeed() As String
            Get
                Return ResourceManager.GetString("iConstSpeed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iConsumptionImperial() As String
            Get
                Return ResourceManager.GetString("iConsumptionImperial", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iConsumptionMetric() As String
            Get
                Return ResourceManager.GetString("iConsumptionMetric", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iConsumptionSI() As String
            Get
                Return ResourceManager.GetString("iConsumptionSI", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iContactEmail() As String
            Get
                Return ResourceManager.GetString("iContactEmail", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iContactFaxNo() As String
            Get
                Return ResourceManager.GetString("iContactFaxNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iContactMobileNo() As String
            Get
                Return ResourceManager.GetString("iContactMobileNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iContactMobNo() As String
            Get
                Return ResourceManager.GetString("iContactMobNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iContactName() As String
            Get
                Return ResourceManager.GetString("iContactName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iContactTelephoneNo() As String
            Get
                Return ResourceManager.GetString("iContactTelephoneNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iContactTelNo() As String
            Get
                Return ResourceManager.GetString("iContactTelNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iControl() As String
            Get
                Return ResourceManager.GetString("iControl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iCopies() As String
            Get
                Return ResourceManager.GetString("iCopies", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iCopyright() As String
            Get
                Return ResourceManager.GetString("iCopyright", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iCubicCapacity() As String
            Get
                Return ResourceManager.GetString("iCubicCapacity", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iCustomer() As String
            Get
                Return ResourceManager.GetString("iCustomer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iCustomerName() As String
            Get
                Return ResourceManager.GetString("iCustomerName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iCustomers() As String
            Get
                Return ResourceManager.GetString("iCustomers", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iCustomersEdit() As String
            Get
                Return ResourceManager.GetString("iCustomersEdit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iCustomersMaintain() As String
            Get
                Return ResourceManager.GetString("iCustomersMaintain", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iCustomersSelect() As String
            Get
                Return ResourceManager.GetString("iCustomersSelect", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iCustomImage() As String
            Get
                Return ResourceManager.GetString("iCustomImage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iCustomText() As String
            Get
                Return ResourceManager.GetString("iCustomText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iDataNotSaved() As String
            Get
                Return ResourceManager.GetString("iDataNotSaved", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iDataResults() As String
            Get
                Return ResourceManager.GetString("iDataResults", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iDataResultsFiltered() As String
            Get
                Return ResourceManager.GetString("iDataResultsFiltered", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iDate() As String
            Get
                Return ResourceManager.GetString("iDate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iDateAndTimeCombined() As String
            Get
                Return ResourceManager.GetString("iDateAndTimeCombined", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iDateFormat() As String
            Get
                Return ResourceManager.GetString("iDateFormat", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iDBLoc() As String
            Get
                Return ResourceManager.GetString("iDBLoc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iDefaultImage() As String
            Get
                Return ResourceManager.GetString("iDefaultImage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iDefaultReportHeader() As String
            Get
                Return ResourceManager.GetString("iDefaultReportHeader", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iDelete() As String
            Get
                Return ResourceManager.GetString("iDelete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iDirect() As String
            Get
                Return ResourceManager.GetString("iDirect", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iDiscardChanges() As String
            Get
                Return ResourceManager.GetString("iDiscardChanges", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iDuration() As String
            Get
                Return ResourceManager.GetString("iDuration", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iDurationFormat() As String
            Get
                Return ResourceManager.GetString("iDurationFormat", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iDynoConnect() As String
            Get
                Return ResourceManager.GetString("iDynoConnect", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iDynoNone() As String
            Get
                Return ResourceManager.GetString("iDynoNone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iDynoReset() As String
            Get
                Return ResourceManager.GetString("iDynoReset", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iDynoStart() As String
            Get
                Return ResourceManager.GetString("iDynoStart", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iEdit() As String
            Get
                Return ResourceManager.GetString("iEdit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iEditButton() As String
            Get
                Return ResourceManager.GetString("iEditButton", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iEmail() As String
            Get
                Return ResourceManager.GetString("iEmail", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iEngine() As String
            Get
                Return ResourceManager.GetString("iEngine", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iEngineCylinders() As String
            Get
                Return ResourceManager.GetString("iEngineCylinders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iEngineModels() As String
            Get
                Return ResourceManager.GetString("iEngineModels", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iEngineModelsEdit() As String
            Get
                Return ResourceManager.GetString("iEngineModelsEdit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iEngineModelsMaintain() As String
            Get
                Return ResourceManager.GetString("iEngineModelsMaintain", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iEngineModelsSelect() As String
            Get
                Return ResourceManager.GetString("iEngineModelsSelect", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iEnginePTOLoss() As String
            Get
                Return ResourceManager.GetString("iEnginePTOLoss", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iEnginePTORatedSpeedRatio() As String
            Get
                Return ResourceManager.GetString("iEnginePTORatedSpeedRatio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iEngineRatedSpeed() As String
            Get
                Return ResourceManager.GetString("iEngineRatedSpeed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iEngines() As String
            Get
                Return ResourceManager.GetString("iEngines", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iEnginesEdit() As String
            Get
                Return ResourceManager.GetString("iEnginesEdit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iEnginesMaintain() As String
            Get
                Return ResourceManager.GetString("iEnginesMaintain", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iEngineSpeed() As String
            Get
                Return ResourceManager.GetString("iEngineSpeed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iEnginesSelect() As String
            Get
                Return ResourceManager.GetString("iEnginesSelect", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iEngineType() As String
            Get
                Return ResourceManager.GetString("iEngineType", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iEnglish() As String
            Get
                Return ResourceManager.GetString("iEnglish", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iExit() As String
            Get
                Return ResourceManager.GetString("iExit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iExport() As String
            Get
                Return ResourceManager.GetString("iExport", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iExportFile() As String
            Get
                Return ResourceManager.GetString("iExportFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iExportMultiple() As String
            Get
                Return ResourceManager.GetString("iExportMultiple", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iExportMultipleFile() As String
            Get
                Return ResourceManager.GetString("iExportMultipleFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iFieldExcitation() As String
            Get
                Return ResourceManager.GetString("iFieldExcitation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iFind() As String
            Get
                Return ResourceManager.GetString("iFind", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iFitToPage() As String
            Get
                Return ResourceManager.GetString("iFitToPage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iFrench() As String
            Get
                Return ResourceManager.GetString("iFrench", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iFrom() As String
            Get
                Return ResourceManager.GetString("iFrom", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iFuelCalMax() As String
            Get
                Return ResourceManager.GetString("iFuelCalMax", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iFuelCalRated() As String
            Get
                Return ResourceManager.GetString("iFuelCalRated", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iFuelConsumption() As String
            Get
                Return ResourceManager.GetString("iFuelConsumption", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iFuelDensity() As String
            Get
                Return ResourceManager.GetString("iFuelDensity", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iFuelDensityImperial() As String
            Get
                Return ResourceManager.GetString("iFuelDensityImperial", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iFuelDensityMetric() As String
            Get
                Return ResourceManager.GetString("iFuelDensityMetric", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iFuelDensitySI() As String
            Get
                Return ResourceManager.GetString("iFuelDensitySI", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iFuelFlow() As String
            Get
                Return ResourceManager.GetString("iFuelFlow", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iFuelFlowImperial() As String
            Get
                Return ResourceManager.GetString("iFuelFlowImperial", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iFuelFlowMetric() As String
            Get
                Return ResourceManager.GetString("iFuelFlowMetric", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iFuelFlowSI() As String
            Get
                Return ResourceManager.GetString("iFuelFlowSI", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iFuelTemperature() As String
            Get
                Return ResourceManager.GetString("iFuelTemperature", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iFuelType() As String
            Get
                Return ResourceManager.GetString("iFuelType", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iGerman() As String
            Get
                Return ResourceManager.GetString("iGerman", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iGif() As String
            Get
                Return ResourceManager.GetString("iGif", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iGraph() As String
            Get
                Return ResourceManager.GetString("iGraph", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iHeaderImage() As String
            Get
                Return ResourceManager.GetString("iHeaderImage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iHelpAbout() As String
            Get
                Return ResourceManager.GetString("iHelpAbout", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iHelpRef() As String
            Get
                Return ResourceManager.GetString("iHelpRef", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iHelpReg() As String
            Get
                Return ResourceManager.GetString("iHelpReg", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iHighIdle() As String
            Get
                Return ResourceManager.GetString("iHighIdle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iImperial() As String
            Get
                Return ResourceManager.GetString("iImperial", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iImport() As String
            Get
                Return ResourceManager.GetString("iImport", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iImportTag() As String
            Get
                Return ResourceManager.GetString("iImportTag", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iItalian() As String
            Get
                Return ResourceManager.GetString("iItalian", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iJpeg() As String
            Get
                Return ResourceManager.GetString("iJpeg", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iLanguages() As String
            Get
                Return ResourceManager.GetString("iLanguages", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iLess() As String
            Get
                Return ResourceManager.GetString("iLess", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iMaintainButton() As String
            Get
                Return ResourceManager.GetString("iMaintainButton", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iMake() As String
            Get
                Return ResourceManager.GetString("iMake", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iManualPortSetup() As String
            Get
                Return ResourceManager.GetString("iManualPortSetup", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iManualSerial() As String
            Get
                Return ResourceManager.GetString("iManualSerial", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iManualTest() As String
            Get
                Return ResourceManager.GetString("iManualTest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iManufacturerMode() As String
            Get
                Return ResourceManager.GetString("iManufacturerMode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iMaxPower() As String
            Get
                Return ResourceManager.GetString("iMaxPower", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iMaxTorque() As String
            Get
                Return ResourceManager.GetString("iMaxTorque", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iMB() As String
            Get
                Return ResourceManager.GetString("iMB", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iMetric() As String
            Get
                Return ResourceManager.GetString("iMetric", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iMinutes() As String
            Get
                Return ResourceManager.GetString("iMinutes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iMixed() As String
            Get
                Return ResourceManager.GetString("iMixed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iModel() As String
            Get
                Return ResourceManager.GetString("iModel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iMore() As String
            Get
                Return ResourceManager.GetString("iMore", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iMove() As String
            Get
                Return ResourceManager.GetString("iMove", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iMSAccess() As String
            Get
                Return ResourceManager.GetString("iMSAccess", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iNew() As String
            Get
                Return ResourceManager.GetString("iNew", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iNewBulkExport() As String
            Get
                Return ResourceManager.GetString("iNewBulkExport", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iNewDB() As String
            Get
                Return ResourceManager.GetString("iNewDB", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iNone() As String
            Get
                Return ResourceManager.GetString("iNone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iNoRows() As String
            Get
                Return ResourceManager.GetString("iNoRows", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iNoSpeedProgram() As String
            Get
                Return ResourceManager.GetString("iNoSpeedProgram", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iNotes() As String
            Get
                Return ResourceManager.GetString("iNotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iNotRegistered() As String
            Get
                Return ResourceManager.GetString("iNotRegistered", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iOK() As String
            Get
                Return ResourceManager.GetString("iOK", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iOldDBFound() As String
            Get
                Return ResourceManager.GetString("iOldDBFound", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iOpen() As String
            Get
                Return ResourceManager.GetString("iOpen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iOptions() As String
            Get
                Return ResourceManager.GetString("iOptions", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iPage() As String
            Get
                Return ResourceManager.GetString("iPage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iPageSet() As String
            Get
                Return ResourceManager.GetString("iPageSet", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iPng() As String
            Get
                Return ResourceManager.GetString("iPng", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iPortNumber() As String
            Get
                Return ResourceManager.GetString("iPortNumber", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iPostCode() As String
            Get
                Return ResourceManager.GetString("iPostCode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iPower() As String
            Get
                Return ResourceManager.GetString("iPower", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iPowerImperial() As String
            Get
                Return ResourceManager.GetString("iPowerImperial", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iPowerMetric() As String
            Get
                Return ResourceManager.GetString("iPowerMetric", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iPowerSI() As String
            Get
                Return ResourceManager.GetString("iPowerSI", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iPressureUnit() As String
            Get
                Return ResourceManager.GetString("iPressureUnit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iPreview() As String
            Get
                Return ResourceManager.GetString("iPreview", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iPrint() As String
            Get
                Return ResourceManager.GetString("iPrint", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iPrinter() As String
            Get
                Return ResourceManager.GetString("iPrinter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iPrintPreview() As String
            Get
                Return ResourceManager.GetString("iPrintPreview", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iProgram() As String
            Get
                Return ResourceManager.GetString("iProgram", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iProgramSteps() As String
            Get
                Return ResourceManager.GetString("iProgramSteps", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iPTORatedSpeed() As String
            Get
                Return ResourceManager.GetString("iPTORatedSpeed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iPTOShaft() As String
            Get
                Return ResourceManager.GetString("iPTOShaft", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iPTOSpeed() As String
            Get
                Return ResourceManager.GetString("iPTOSpeed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iRatedPower() As String
            Get
                Return ResourceManager.GetString("iRatedPower", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iRatedSpeed() As String
            Get
                Return ResourceManager.GetString("iRatedSpeed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iRatedTorque() As String
            Get
                Return ResourceManager.GetString("iRatedTorque", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iRecords() As String
            Get
                Return ResourceManager.GetString("iRecords", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iRegister() As String
            Get
                Return ResourceManager.GetString("iRegister", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iRegistered() As String
            Get
                Return ResourceManager.GetString("iRegistered", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iRegistration() As String
            Get
                Return ResourceManager.GetString("iRegistration", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iRegistrationContact() As String
            Get
                Return ResourceManager.GetString("iRegistrationContact", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iRelativeHumidity() As String
            Get
                Return ResourceManager.GetString("iRelativeHumidity", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iReport() As String
            Get
                Return ResourceManager.GetString("iReport", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iReportDesc() As String
            Get
                Return ResourceManager.GetString("iReportDesc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iReportHeader() As String
            Get
                Return ResourceManager.GetString("iReportHeader", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iResults() As String
            Get
                Return ResourceManager.GetString("iResults", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iResultsTractorEngine() As String
            Get
                Return ResourceManager.GetString("iResultsTractorEngine", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iSave() As String
            Get
                Return ResourceManager.GetString("iSave", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iSaveChanges() As String
            Get
                Return ResourceManager.GetString("iSaveChanges", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iSaveNew() As String
            Get
                Return ResourceManager.GetString("iSaveNew", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iScaleDown() As String
            Get
                Return ResourceManager.GetString("iScaleDown", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iScaleUp() As String
            Get
                Return ResourceManager.GetString("iScaleUp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iScanButton() As String
            Get
                Return ResourceManager.GetString("iScanButton", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iSearch() As String
            Get
                Return ResourceManager.GetString("iSearch", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iSearchString() As String
            Get
                Return ResourceManager.GetString("iSearchString", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iSelect() As String
            Get
                Return ResourceManager.GetString("iSelect", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iSelectButton() As String
            Get
                Return ResourceManager.GetString("iSelectButton", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iSelected() As String
            Get
                Return ResourceManager.GetString("iSelected", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iSerialNo() As String
            Get
                Return ResourceManager.GetString("iSerialNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iSerialPort() As String
            Get
                Return ResourceManager.GetString("iSerialPort", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iShortCompare() As String
            Get
                Return ResourceManager.GetString("iShortCompare", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iShortFind() As String
            Get
                Return ResourceManager.GetString("iShortFind", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iShortNew() As String
            Get
                Return ResourceManager.GetString("iShortNew", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iShortPrint() As String
            Get
                Return ResourceManager.GetString("iShortPrint", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iShortSave() As String
            Get
                Return ResourceManager.GetString("iShortSave", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iShowAll() As String
            Get
                Return ResourceManager.GetString("iShowAll", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iShutdown() As String
            Get
                Return ResourceManager.GetString("iShutdown", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iSI() As String
            Get
                Return ResourceManager.GetString("iSI", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iSigned() As String
            Get
                Return ResourceManager.GetString("iSigned", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iSize() As String
            Get
                Return ResourceManager.GetString("iSize", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iSoftVer() As String
            Get
                Return ResourceManager.GetString("iSoftVer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iSpanish() As String
            Get
                Return ResourceManager.GetString("iSpanish", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iSpeed() As String
            Get
                Return ResourceManager.GetString("iSpeed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iSpeedProgram() As String
            Get
                Return ResourceManager.GetString("iSpeedProgram", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iSpeedProgramText() As String
            Get
                Return ResourceManager.GetString("iSpeedProgramText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iSpeedSteps() As String
            Get
                Return ResourceManager.GetString("iSpeedSteps", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iSpeedUnit() As String
            Get
                Return ResourceManager.GetString("iSpeedUnit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iSpeedUnitEngine() As String
            Get
                Return ResourceManager.GetString("iSpeedUnitEngine", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iSpeedUnitPTO() As String
            Get
                Return ResourceManager.GetString("iSpeedUnitPTO", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iStart() As String
            Get
                Return ResourceManager.GetString("iStart", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iStartApp() As String
            Get
                Return ResourceManager.GetString("iStartApp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iStartDate() As String
            Get
                Return ResourceManager.GetString("iStartDate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iStartUp() As String
            Get
                Return ResourceManager.GetString("iStartUp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iStop() As String
            Get
                Return ResourceManager.GetString("iStop", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iStopApp() As String
            Get
                Return ResourceManager.GetString("iStopApp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTab() As String
            Get
                Return ResourceManager.GetString("iTab", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTable() As String
            Get
                Return ResourceManager.GetString("iTable", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTables() As String
            Get
                Return ResourceManager.GetString("iTables", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTelephone() As String
            Get
                Return ResourceManager.GetString("iTelephone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTelephoneNo() As String
            Get
                Return ResourceManager.GetString("iTelephoneNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTemperature() As String
            Get
                Return ResourceManager.GetString("iTemperature", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTemperatureUnit() As String
            Get
                Return ResourceManager.GetString("iTemperatureUnit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTest() As String
            Get
                Return ResourceManager.GetString("iTest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestAutoBedInPre() As String
            Get
                Return ResourceManager.GetString("iTestAutoBedInPre", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestAutoBedInSettle() As String
            Get
                Return ResourceManager.GetString("iTestAutoBedInSettle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestAutoWarmUp() As String
            Get
                Return ResourceManager.GetString("iTestAutoWarmUp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestAutoWarmUpEnd() As String
            Get
                Return ResourceManager.GetString("iTestAutoWarmUpEnd", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestAutoWarmUpStop() As String
            Get
                Return ResourceManager.GetString("iTestAutoWarmUpStop", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestCentre() As String
            Get
                Return ResourceManager.GetString("iTestCentre", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestChanged() As String
            Get
                Return ResourceManager.GetString("iTestChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestCompare() As String
            Get
                Return ResourceManager.GetString("iTestCompare", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestCompAuto() As String
            Get
                Return ResourceManager.GetString("iTestCompAuto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestCompAutoPop() As String
            Get
                Return ResourceManager.GetString("iTestCompAutoPop", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestCompManual() As String
            Get
                Return ResourceManager.GetString("iTestCompManual", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestCompSpeedProgram() As String
            Get
                Return ResourceManager.GetString("iTestCompSpeedProgram", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestConditions() As String
            Get
                Return ResourceManager.GetString("iTestConditions", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestDatabase() As String
            Get
                Return ResourceManager.GetString("iTestDatabase", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestDiscard() As String
            Get
                Return ResourceManager.GetString("iTestDiscard", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestDoneDates() As String
            Get
                Return ResourceManager.GetString("iTestDoneDates", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestDoneMonth() As String
            Get
                Return ResourceManager.GetString("iTestDoneMonth", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestDoneUnknown() As String
            Get
                Return ResourceManager.GetString("iTestDoneUnknown", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestDoneWeek() As String
            Get
                Return ResourceManager.GetString("iTestDoneWeek", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestDoneYear() As String
            Get
                Return ResourceManager.GetString("iTestDoneYear", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestDuration() As String
            Get
                Return ResourceManager.GetString("iTestDuration", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestedBy() As String
            Get
                Return ResourceManager.GetString("iTestedBy", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestID() As String
            Get
                Return ResourceManager.GetString("iTestID", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestInProg() As String
            Get
                Return ResourceManager.GetString("iTestInProg", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestInProgress() As String
            Get
                Return ResourceManager.GetString("iTestInProgress", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestInProgressBedPowerEx() As String
            Get
                Return ResourceManager.GetString("iTestInProgressBedPowerEx", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestInProgressBedSpeedEx() As String
            Get
                Return ResourceManager.GetString("iTestInProgressBedSpeedEx", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestInProgressSpeedProgramEx() As String
            Get
                Return ResourceManager.GetString("iTestInProgressSpeedProgramEx", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestMode() As String
            Get
                Return ResourceManager.GetString("iTestMode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestNo() As String
            Get
                Return ResourceManager.GetString("iTestNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestNoCompare() As String
            Get
                Return ResourceManager.GetString("iTestNoCompare", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestNoData() As String
            Get
                Return ResourceManager.GetString("iTestNoData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestNoInProgress() As String
            Get
                Return ResourceManager.GetString("iTestNoInProgress", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestNone() As String
            Get
                Return ResourceManager.GetString("iTestNone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestNotSaved() As String
            Get
                Return ResourceManager.GetString("iTestNotSaved", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestNoUnsaved() As String
            Get
                Return ResourceManager.GetString("iTestNoUnsaved", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTests() As String
            Get
                Return ResourceManager.GetString("iTests", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestSaved() As String
            Get
                Return ResourceManager.GetString("iTestSaved", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestsExport() As String
            Get
                Return ResourceManager.GetString("iTestsExport", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestsMaintain() As String
            Get
                Return ResourceManager.GetString("iTestsMaintain", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestsSelect() As String
            Get
                Return ResourceManager.GetString("iTestsSelect", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestType() As String
            Get
                Return ResourceManager.GetString("iTestType", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestTypeEngine() As String
            Get
                Return ResourceManager.GetString("iTestTypeEngine", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTestTypeTractor() As String
            Get
                Return ResourceManager.GetString("iTestTypeTractor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTickCount() As String
            Get
                Return ResourceManager.GetString("iTickCount", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTif() As String
            Get
                Return ResourceManager.GetString("iTif", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTimeAxisDescription() As String
            Get
                Return ResourceManager.GetString("iTimeAxisDescription", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTimeFormat() As String
            Get
                Return ResourceManager.GetString("iTimeFormat", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTimeHours() As String
            Get
                Return ResourceManager.GetString("iTimeHours", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTimeMode() As String
            Get
                Return ResourceManager.GetString("iTimeMode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTimeScale() As String
            Get
                Return ResourceManager.GetString("iTimeScale", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTimeScaleMinutes10() As String
            Get
                Return ResourceManager.GetString("iTimeScaleMinutes10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTimeScaleMinutes2() As String
            Get
                Return ResourceManager.GetString("iTimeScaleMinutes2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTimeScaleMinutes20() As String
            Get
                Return ResourceManager.GetString("iTimeScaleMinutes20", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTimeScaleMinutes40() As String
            Get
                Return ResourceManager.GetString("iTimeScaleMinutes40", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTimeScaleMinutes5() As String
            Get
                Return ResourceManager.GetString("iTimeScaleMinutes5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTimeScaleTestDuration() As String
            Get
                Return ResourceManager.GetString("iTimeScaleTestDuration", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTo() As String
            Get
                Return ResourceManager.GetString("iTo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTorque() As String
            Get
                Return ResourceManager.GetString("iTorque", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTorqueBackup() As String
            Get
                Return ResourceManager.GetString("iTorqueBackup", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTorqueImperial() As String
            Get
                Return ResourceManager.GetString("iTorqueImperial", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTorqueMetric() As String
            Get
                Return ResourceManager.GetString("iTorqueMetric", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTorqueReserve() As String
            Get
                Return ResourceManager.GetString("iTorqueReserve", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTorqueSI() As String
            Get
                Return ResourceManager.GetString("iTorqueSI", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTotal() As String
            Get
                Return ResourceManager.GetString("iTotal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTotalCust() As String
            Get
                Return ResourceManager.GetString("iTotalCust", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTotalMake() As String
            Get
                Return ResourceManager.GetString("iTotalMake", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTotalModel() As String
            Get
                Return ResourceManager.GetString("iTotalModel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTotalReg() As String
            Get
                Return ResourceManager.GetString("iTotalReg", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTractor() As String
            Get
                Return ResourceManager.GetString("iTractor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTractorHoursRun() As String
            Get
                Return ResourceManager.GetString("iTractorHoursRun", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTractorId() As String
            Get
                Return ResourceManager.GetString("iTractorId", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTractorMakes() As String
            Get
                Return ResourceManager.GetString("iTractorMakes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTractorModels() As String
            Get
                Return ResourceManager.GetString("iTractorModels", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTractorModelsEdit() As String
            Get
                Return ResourceManager.GetString("iTractorModelsEdit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTractorModelsMaintain() As String
            Get
                Return ResourceManager.GetString("iTractorModelsMaintain", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTractorModelsSelect() As String
            Get
                Return ResourceManager.GetString("iTractorModelsSelect", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTractors() As String
            Get
                Return ResourceManager.GetString("iTractors", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTractorsEdit() As String
            Get
                Return ResourceManager.GetString("iTractorsEdit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTractorsMaintain() As String
            Get
                Return ResourceManager.GetString("iTractorsMaintain", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTractorsSelect() As String
            Get
                Return ResourceManager.GetString("iTractorsSelect", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTractorTestModeEngine() As String
            Get
                Return ResourceManager.GetString("iTractorTestModeEngine", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTractorTestModePTO() As String
            Get
                Return ResourceManager.GetString("iTractorTestModePTO", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTractorYear() As String
            Get
                Return ResourceManager.GetString("iTractorYear", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTrialExpired() As String
            Get
                Return ResourceManager.GetString("iTrialExpired", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTrialExpireLastDay() As String
            Get
                Return ResourceManager.GetString("iTrialExpireLastDay", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTrialExpireOneDay() As String
            Get
                Return ResourceManager.GetString("iTrialExpireOneDay", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iTrialWarnExpire() As String
            Get
                Return ResourceManager.GetString("iTrialWarnExpire", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iUncompareTest() As String
            Get
                Return ResourceManager.GetString("iUncompareTest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iUnit() As String
            Get
                Return ResourceManager.GetString("iUnit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iUnits() As String
            Get
                Return ResourceManager.GetString("iUnits", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iVersion() As String
            Get
                Return ResourceManager.GetString("iVersion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iVersionBrief() As String
            Get
                Return ResourceManager.GetString("iVersionBrief", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iVersionDesc() As String
            Get
                Return ResourceManager.GetString("iVersionDesc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iWeb() As String
            Get
                Return ResourceManager.GetString("iWeb", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iWebAddress() As String
            Get
                Return ResourceManager.GetString("iWebAddress", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iWebTarget() As String
            Get
                Return ResourceManager.GetString("iWebTarget", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iWhenTestDone() As String
            Get
                Return ResourceManager.GetString("iWhenTestDone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property iXML() As String
            Get
                Return ResourceManager.GetString("iXML", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property name() As String
            Get
                Return ResourceManager.GetString("name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tAddNewCustomer() As String
            Get
                Return ResourceManager.GetString("tAddNewCustomer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tAddNewCustTractor() As String
            Get
                Return ResourceManager.GetString("tAddNewCustTractor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tAddNewTractor() As String
            Get
                Return ResourceManager.GetString("tAddNewTractor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tAdminCustomer() As String
            Get
                Return ResourceManager.GetString("tAdminCustomer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tAdminTest() As String
            Get
                Return ResourceManager.GetString("tAdminTest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tAdminTractor() As String
            Get
                Return ResourceManager.GetString("tAdminTractor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tAdminTractorModel() As String
            Get
                Return ResourceManager.GetString("tAdminTractorModel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tAuto() As String
            Get
                Return ResourceManager.GetString("tAuto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tAutoSetup() As String
            Get
                Return ResourceManager.GetString("tAutoSetup", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tAutoTestConfig() As String
            Get
                Return ResourceManager.GetString("tAutoTestConfig", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tCompareTests() As String
            Get
                Return ResourceManager.GetString("tCompareTests", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tCompressDB() As String
            Get
                Return ResourceManager.GetString("tCompressDB", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tControl() As String
            Get
                Return ResourceManager.GetString("tControl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tControlLoad() As String
            Get
                Return ResourceManager.GetString("tControlLoad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tControlSpeed() As String
            Get
                Return ResourceManager.GetString("tControlSpeed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tCustomerEdit() As String
            Get
                Return ResourceManager.GetString("tCustomerEdit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tCustomerNew() As String
            Get
                Return ResourceManager.GetString("tCustomerNew", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tData() As String
            Get
                Return ResourceManager.GetString("tData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tDBAdmin() As String
            Get
                Return ResourceManager.GetString("tDBAdmin", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tDiscard() As String
            Get
                Return ResourceManager.GetString("tDiscard", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tDiscardTest() As String
            Get
                Return ResourceManager.GetString("tDiscardTest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tEdit() As String
            Get
                Return ResourceManager.GetString("tEdit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tEditCustEngine() As String
            Get
                Return ResourceManager.GetString("tEditCustEngine", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tEditCustTractor() As String
            Get
                Return ResourceManager.GetString("tEditCustTractor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tEditTractorModel() As String
            Get
                Return ResourceManager.GetString("tEditTractorModel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tEngineEdit() As String
            Get
                Return ResourceManager.GetString("tEngineEdit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tEngineModelEdit() As String
            Get
                Return ResourceManager.GetString("tEngineModelEdit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tEngineModelNew() As String
            Get
                Return ResourceManager.GetString("tEngineModelNew", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tEngineNew() As String
            Get
                Return ResourceManager.GetString("tEngineNew", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tError() As String
            Get
                Return ResourceManager.GetString("tError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tExportTest() As String
            Get
                Return ResourceManager.GetString("tExportTest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tFile() As String
            Get
                Return ResourceManager.GetString("tFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tFindCustEngine() As String
            Get
                Return ResourceManager.GetString("tFindCustEngine", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tFindCustomer() As String
            Get
                Return ResourceManager.GetString("tFindCustomer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tFindCustTractor() As String
            Get
                Return ResourceManager.GetString("tFindCustTractor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tFindEngine() As String
            Get
                Return ResourceManager.GetString("tFindEngine", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tFindImage() As String
            Get
                Return ResourceManager.GetString("tFindImage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tFindTest() As String
            Get
                Return ResourceManager.GetString("tFindTest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tFindTractor() As String
            Get
                Return ResourceManager.GetString("tFindTractor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tFirstTest() As String
            Get
                Return ResourceManager.GetString("tFirstTest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tHelp() As String
            Get
                Return ResourceManager.GetString("tHelp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tImportTest() As String
            Get
                Return ResourceManager.GetString("tImportTest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tInfo() As String
            Get
                Return ResourceManager.GetString("tInfo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tLastTest() As String
            Get
                Return ResourceManager.GetString("tLastTest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tLess() As String
            Get
                Return ResourceManager.GetString("tLess", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tList() As String
            Get
                Return ResourceManager.GetString("tList", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tMake() As String
            Get
                Return ResourceManager.GetString("tMake", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tManualSerial() As String
            Get
                Return ResourceManager.GetString("tManualSerial", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tMinimumSpeed() As String
            Get
                Return ResourceManager.GetString("tMinimumSpeed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tModelEdit() As String
            Get
                Return ResourceManager.GetString("tModelEdit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tModelNew() As String
            Get
                Return ResourceManager.GetString("tModelNew", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tMore() As String
            Get
                Return ResourceManager.GetString("tMore", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tMoveDB() As String
            Get
                Return ResourceManager.GetString("tMoveDB", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tNextTest() As String
            Get
                Return ResourceManager.GetString("tNextTest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tOpenDB() As String
            Get
                Return ResourceManager.GetString("tOpenDB", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tOptions() As String
            Get
                Return ResourceManager.GetString("tOptions", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tPower() As String
            Get
                Return ResourceManager.GetString("tPower", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tPreviousTest() As String
            Get
                Return ResourceManager.GetString("tPreviousTest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tPrint() As String
            Get
                Return ResourceManager.GetString("tPrint", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tReport() As String
            Get
                Return ResourceManager.GetString("tReport", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tSave() As String
            Get
                Return ResourceManager.GetString("tSave", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tSaveSpeedProgram() As String
            Get
                Return ResourceManager.GetString("tSaveSpeedProgram", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tShowAll() As String
            Get
                Return ResourceManager.GetString("tShowAll", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tSpeed() As String
            Get
                Return ResourceManager.GetString("tSpeed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tSpeedProgram() As String
            Get
                Return ResourceManager.GetString("tSpeedProgram", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tSpeedProgramConfig() As String
            Get
                Return ResourceManager.GetString("tSpeedProgramConfig", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tStartTest() As String
            Get
                Return ResourceManager.GetString("tStartTest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tStopTest() As String
            Get
                Return ResourceManager.GetString("tStopTest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ttCustomerEdit() As String
            Get
                Return ResourceManager.GetString("ttCustomerEdit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ttEditCustEngine() As String
            Get
                Return ResourceManager.GetString("ttEditCustEngine", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ttEditCustTractor() As String
            Get
                Return ResourceManager.GetString("ttEditCustTractor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ttEditEngineModel() As String
            Get
                Return ResourceManager.GetString("ttEditEngineModel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ttEditTractorModel() As String
            Get
                Return ResourceManager.GetString("ttEditTractorModel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tTestedBy() As String
            Get
                Return ResourceManager.GetString("tTestedBy", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tTestList() As String
            Get
                Return ResourceManager.GetString("tTestList", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ttHelp() As String
            Get
                Return ResourceManager.GetString("ttHelp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tTools() As String
            Get
                Return ResourceManager.GetString("tTools", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tTractorEdit() As String
            Get
                Return ResourceManager.GetString("tTractorEdit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tTractorMakes() As String
            Get
                Return ResourceManager.GetString("tTractorMakes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tTractorNew() As String
            Get
                Return ResourceManager.GetString("tTractorNew", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ttSave() As String
            Get
                Return ResourceManager.GetString("ttSave", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tUncompareTests() As String
            Get
                Return ResourceManager.GetString("tUncompareTests", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tView() As String
            Get
                Return ResourceManager.GetString("tView", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tWarn() As String
            Get
                Return ResourceManager.GetString("tWarn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wCantFit() As String
            Get
                Return ResourceManager.GetString("wCantFit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wCompDBExists() As String
            Get
                Return ResourceManager.GetString("wCompDBExists", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wDeleteMax() As String
            Get
                Return ResourceManager.GetString("wDeleteMax", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wDialPowerScale() As String
            Get
                Return ResourceManager.GetString("wDialPowerScale", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wDialSetFail() As String
            Get
                Return ResourceManager.GetString("wDialSetFail", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wDialSpeedScale() As String
            Get
                Return ResourceManager.GetString("wDialSpeedScale", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wDialTorqueScale() As String
            Get
                Return ResourceManager.GetString("wDialTorqueScale", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wGraphSpeedScale() As String
            Get
                Return ResourceManager.GetString("wGraphSpeedScale", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wGraphYScales() As String
            Get
                Return ResourceManager.GetString("wGraphYScales", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wOverSpeed() As String
            Get
                Return ResourceManager.GetString("wOverSpeed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wPTOTestInEngineMode() As String
            Get
                Return ResourceManager.GetString("wPTOTestInEngineMode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wUpdSpeed() As String
            Get
                Return ResourceManager.GetString("wUpdSpeed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wYScales() As String
            Get
                Return ResourceManager.GetString("wYScales", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
