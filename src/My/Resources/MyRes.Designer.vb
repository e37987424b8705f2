Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class MyRes
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("MITEVEX.MyRes", GetType(MyRes).Assembly)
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
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property AppName() As String
            Get
                Return ResourceManager.GetString("AppName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property btnRefresh() As String
            Get
                Return ResourceManager.GetString("btnRefresh", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CancelButton() As String
            Get
                Return ResourceManager.GetString("CancelButton", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cmbMS() As String
            Get
                Return ResourceManager.GetString("cmbMS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cmdAboutMe() As String
            Get
                Return ResourceManager.GetString("cmdAboutMe", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cmdExit() As String
            Get
                Return ResourceManager.GetString("cmdExit", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cmdRT() As String
            Get
                Return ResourceManager.GetString("cmdRT", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cmdSerachPort() As String
            Get
                Return ResourceManager.GetString("cmdSerachPort", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cmdShowCart() As String
            Get
                Return ResourceManager.GetString("cmdShowCart", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CompanyName() As String
            Get
                Return ResourceManager.GetString("CompanyName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CVbtnEditDT() As String
            Get
                Return ResourceManager.GetString("CVbtnEditDT", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CVbtnPlotAll() As String
            Get
                Return ResourceManager.GetString("CVbtnPlotAll", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CVbtnPlotRange() As String
            Get
                Return ResourceManager.GetString("CVbtnPlotRange", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CVbtnPrint() As String
            Get
                Return ResourceManager.GetString("CVbtnPrint", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CVClassification() As String
            Get
                Return ResourceManager.GetString("CVClassification", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CVlblData() As String
            Get
                Return ResourceManager.GetString("CVlblData", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CVlblInterval() As String
            Get
                Return ResourceManager.GetString("CVlblInterval", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CVlblMeasDate() As String
            Get
                Return ResourceManager.GetString("CVlblMeasDate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CVPassing() As String
            Get
                Return ResourceManager.GetString("CVPassing", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CVPassTime() As String
            Get
                Return ResourceManager.GetString("CVPassTime", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CVPrintErr() As String
            Get
                Return ResourceManager.GetString("CVPrintErr", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CVStrength() As String
            Get
                Return ResourceManager.GetString("CVStrength", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CVtitle() As String
            Get
                Return ResourceManager.GetString("CVtitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CVXaxis() As String
            Get
                Return ResourceManager.GetString("CVXaxis", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CVXaxisDateTime() As String
            Get
                Return ResourceManager.GetString("CVXaxisDateTime", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CVXaxisMinutes() As String
            Get
                Return ResourceManager.GetString("CVXaxisMinutes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CVXaxisSecond() As String
            Get
                Return ResourceManager.GetString("CVXaxisSecond", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CVYaxis() As String
            Get
                Return ResourceManager.GetString("CVYaxis", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Description() As String
            Get
                Return ResourceManager.GetString("Description", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EDbtnCancel() As String
            Get
                Return ResourceManager.GetString("EDbtnCancel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EDbtnOK() As String
            Get
                Return ResourceManager.GetString("EDbtnOK", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EDlblDate() As String
            Get
                Return ResourceManager.GetString("EDlblDate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EDlblTime() As String
            Get
                Return ResourceManager.GetString("EDlblTime", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EDtitle() As String
            Get
                Return ResourceManager.GetString("EDtitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fileTitleDate() As String
            Get
                Return ResourceManager.GetString("fileTitleDate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fileTitleInterval() As String
            Get
                Return ResourceManager.GetString("fileTitleInterval", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fileTitleValueClass() As String
            Get
                Return ResourceManager.GetString("fileTitleValueClass", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HelpFile() As String
            Get
                Return ResourceManager.GetString("HelpFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Lang() As String
            Get
                Return ResourceManager.GetString("Lang", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblGuide() As String
            Get
                Return ResourceManager.GetString("lblGuide", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblSelectPort() As String
            Get
                Return ResourceManager.GetString("lblSelectPort", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblSelectType() As String
            Get
                Return ResourceManager.GetString("lblSelectType", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainTitle() As String
            Get
                Return ResourceManager.GetString("MainTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mbOpenDevMgr() As String
            Get
                Return ResourceManager.GetString("mbOpenDevMgr", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mbPortErr() As String
            Get
                Return ResourceManager.GetString("mbPortErr", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mbPortSearchTitle() As String
            Get
                Return ResourceManager.GetString("mbPortSearchTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mbShowChart() As String
            Get
                Return ResourceManager.GetString("mbShowChart", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mbTypeErr() As String
            Get
                Return ResourceManager.GetString("mbTypeErr", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MemSampling() As String
            Get
                Return ResourceManager.GetString("MemSampling", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuHelpCap() As String
            Get
                Return ResourceManager.GetString("mnuHelpCap", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuSaveCap() As String
            Get
                Return ResourceManager.GetString("mnuSaveCap", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuViewCap() As String
            Get
                Return ResourceManager.GetString("mnuViewCap", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ModelName() As String
            Get
                Return ResourceManager.GetString("ModelName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSbtnStop() As String
            Get
                Return ResourceManager.GetString("MSbtnStop", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSDataNumber() As String
            Get
                Return ResourceManager.GetString("MSDataNumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSDeviceNumber() As String
            Get
                Return ResourceManager.GetString("MSDeviceNumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSFileNameErr() As String
            Get
                Return ResourceManager.GetString("MSFileNameErr", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSFileNameRetry() As String
            Get
                Return ResourceManager.GetString("MSFileNameRetry", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSgbReceiving() As String
            Get
                Return ResourceManager.GetString("MSgbReceiving", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSlblCount() As String
            Get
                Return ResourceManager.GetString("MSlblCount", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSlblGuide() As String
            Get
                Return ResourceManager.GetString("MSlblGuide", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSlblGuideRS() As String
            Get
                Return ResourceManager.GetString("MSlblGuideRS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSlblGuideUsb() As String
            Get
                Return ResourceManager.GetString("MSlblGuideUsb", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSlblStatReceiving() As String
            Get
                Return ResourceManager.GetString("MSlblStatReceiving", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSlblStatSaving() As String
            Get
                Return ResourceManager.GetString("MSlblStatSaving", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSlblStatStop() As String
            Get
                Return ResourceManager.GetString("MSlblStatStop", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSlblStatWaiting() As String
            Get
                Return ResourceManager.GetString("MSlblStatWaiting", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSmbExit() As String
            Get
                Return ResourceManager.GetString("MSmbExit", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSmbExitCaution() As String
            Get
                Return ResourceManager.GetString("MSmbExitCaution", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSmbInvalidProtocol1() As String
            Get
                Return ResourceManager.GetString("MSmbInvalidProtocol1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSmbInvalidProtocol2() As String
            Get
                Return ResourceManager.GetString("MSmbInvalidProtocol2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSmbInvalidProtocol3() As String
            Get
                Return ResourceManager.GetString("MSmbInvalidProtocol3", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsMbRcvErrTitle() As String
            Get
                Return ResourceManager.GetString("MsMbRcvErrTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSmbSaveComplete() As String
            Get
                Return ResourceManager.GetString("MSmbSaveComplete", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSmbSaveConfirm() As String
            Get
                Return ResourceManager.GetString("MSmbSaveConfirm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSmbSaveTitle() As String
            Get
                Return ResourceManager.GetString("MSmbSaveTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSPartitionNumber() As String
            Get
                Return ResourceManager.GetString("MSPartitionNumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MStitle() As String
            Get
                Return ResourceManager.GetString("MStitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NoButton() As String
            Get
                Return ResourceManager.GetString("NoButton", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ofdTitle() As String
            Get
                Return ResourceManager.GetString("ofdTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OkButton() As String
            Get
                Return ResourceManager.GetString("OkButton", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RealTime() As String
            Get
                Return ResourceManager.GetString("RealTime", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RTbtnExit() As String
            Get
                Return ResourceManager.GetString("RTbtnExit", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RTbtnStart() As String
            Get
                Return ResourceManager.GetString("RTbtnStart", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RTbtnStop() As String
            Get
                Return ResourceManager.GetString("RTbtnStop", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RTgbReceiving() As String
            Get
                Return ResourceManager.GetString("RTgbReceiving", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RTlblCount() As String
            Get
                Return ResourceManager.GetString("RTlblCount", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RTlblFileName() As String
            Get
                Return ResourceManager.GetString("RTlblFileName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RTlblGuide() As String
            Get
                Return ResourceManager.GetString("RTlblGuide", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RTlblGuideRS() As String
            Get
                Return ResourceManager.GetString("RTlblGuideRS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RTlblGuideUsb() As String
            Get
                Return ResourceManager.GetString("RTlblGuideUsb", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RTlblStartDate() As String
            Get
                Return ResourceManager.GetString("RTlblStartDate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RTmbExit() As String
            Get
                Return ResourceManager.GetString("RTmbExit", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RTmbExitCaution() As String
            Get
                Return ResourceManager.GetString("RTmbExitCaution", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RTtitle() As String
            Get
                Return ResourceManager.GetString("RTtitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property sfdFilter() As String
            Get
                Return ResourceManager.GetString("sfdFilter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property sfdNewFile() As String
            Get
                Return ResourceManager.GetString("sfdNewFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property sfdTitle() As String
            Get
                Return ResourceManager.GetString("sfdTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Version() As String
            Get
                Return ResourceManager.GetString("Version", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VersionInfo() As String
            Get
                Return ResourceManager.GetString("VersionInfo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YesButton() As String
            Get
                Return ResourceManager.GetString("YesButton", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
