Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PSVSizingEngine.Resources", GetType(Resources).Assembly)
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
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property API2000_Annex_Capacity() As String
            Get
                Return ResourceManager.GetString("API2000_Annex_Capacity", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property API2000_Annex_Insulation() As String
            Get
                Return ResourceManager.GetString("API2000_Annex_Insulation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property API2000_Annex_OpTemp() As String
            Get
                Return ResourceManager.GetString("API2000_Annex_OpTemp", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BackHigh() As String
            Get
                Return ResourceManager.GetString("BackHigh", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BackPHigh() As String
            Get
                Return ResourceManager.GetString("BackPHigh", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BackPresHigh() As String
            Get
                Return ResourceManager.GetString("BackPresHigh", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BadDesT() As String
            Get
                Return ResourceManager.GetString("BadDesT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BadEta_s() As String
            Get
                Return ResourceManager.GetString("BadEta_s", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BadF() As String
            Get
                Return ResourceManager.GetString("BadF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BadOmega() As String
            Get
                Return ResourceManager.GetString("BadOmega", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Badxo() As String
            Get
                Return ResourceManager.GetString("Badxo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BadY_go() As String
            Get
                Return ResourceManager.GetString("BadY_go", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BPHigh() As String
            Get
                Return ResourceManager.GetString("BPHigh", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CannotVes() As String
            Get
                Return ResourceManager.GetString("CannotVes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CMBody() As String
            Get
                Return ResourceManager.GetString("CMBody", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CVBadPvap() As String
            Get
                Return ResourceManager.GetString("CVBadPvap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CVCpFactorFailed() As String
            Get
                Return ResourceManager.GetString("CVCpFactorFailed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CVFmFailed() As String
            Get
                Return ResourceManager.GetString("CVFmFailed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CVNegativePdrop() As String
            Get
                Return ResourceManager.GetString("CVNegativePdrop", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DirectFlashFailed() As String
            Get
                Return ResourceManager.GetString("DirectFlashFailed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EnterLatHeat() As String
            Get
                Return ResourceManager.GetString("EnterLatHeat", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EnterLiqLev() As String
            Get
                Return ResourceManager.GetString("EnterLiqLev", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceededBPLimit() As String
            Get
                Return ResourceManager.GetString("ExceededBPLimit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceededBUBPLimit() As String
            Get
                Return ResourceManager.GetString("ExceededBUBPLimit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceededNum() As String
            Get
                Return ResourceManager.GetString("ExceededNum", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FireDisengagementAllLiquid() As String
            Get
                Return ResourceManager.GetString("FireDisengagementAllLiquid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FireDisengagementBubblePointFailed() As String
            Get
                Return ResourceManager.GetString("FireDisengagementBubblePointFailed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FireDisengagementDisengagedAtFullFlow() As String
            Get
                Return ResourceManager.GetString("FireDisengagementDisengagedAtFullFlow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FireDisengagementFlowTooHighForEntrainment() As String
            Get
                Return ResourceManager.GetString("FireDisengagementFlowTooHighForEntrainment", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FireDisengagementIsochoricFailed() As String
            Get
                Return ResourceManager.GetString("FireDisengagementIsochoricFailed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FireDisengagementVaporFraction() As String
            Get
                Return ResourceManager.GetString("FireDisengagementVaporFraction", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FireDisengagementVaporFractionAllVapor() As String
            Get
                Return ResourceManager.GetString("FireDisengagementVaporFractionAllVapor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FireDisengagementVaporFractionFlashFailed() As String
            Get
                Return ResourceManager.GetString("FireDisengagementVaporFractionFlashFailed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FlameLow() As String
            Get
                Return ResourceManager.GetString("FlameLow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOutside() As String
            Get
                Return ResourceManager.GetString("FOutside", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KbOverpressureHigh() As String
            Get
                Return ResourceManager.GetString("KbOverpressureHigh", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KbOverpressureLow() As String
            Get
                Return ResourceManager.GetString("KbOverpressureLow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LevelFailed() As String
            Get
                Return ResourceManager.GetString("LevelFailed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LevelHigh() As String
            Get
                Return ResourceManager.GetString("LevelHigh", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LevelHigherThan() As String
            Get
                Return ResourceManager.GetString("LevelHigherThan", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LevelHighHeight() As String
            Get
                Return ResourceManager.GetString("LevelHighHeight", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LiquidKvReTooLow() As String
            Get
                Return ResourceManager.GetString("LiquidKvReTooLow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LiquidKvSelectedOrifice() As String
            Get
                Return ResourceManager.GetString("LiquidKvSelectedOrifice", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OperPress() As String
            Get
                Return ResourceManager.GetString("OperPress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OpPHigh() As String
            Get
                Return ResourceManager.GetString("OpPHigh", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OpTHigh() As String
            Get
                Return ResourceManager.GetString("OpTHigh", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OrificeNotFound() As String
            Get
                Return ResourceManager.GetString("OrificeNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OtherBadOmega() As String
            Get
                Return ResourceManager.GetString("OtherBadOmega", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PipeDiam() As String
            Get
                Return ResourceManager.GetString("PipeDiam", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PipeLength() As String
            Get
                Return ResourceManager.GetString("PipeLength", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelTHigh() As String
            Get
                Return ResourceManager.GetString("RelTHigh", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SetPHigh() As String
            Get
                Return ResourceManager.GetString("SetPHigh", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SetPLow() As String
            Get
                Return ResourceManager.GetString("SetPLow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SetPresLow() As String
            Get
                Return ResourceManager.GetString("SetPresLow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SetPTooHigh() As String
            Get
                Return ResourceManager.GetString("SetPTooHigh", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SphereNot() As String
            Get
                Return ResourceManager.GetString("SphereNot", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SteamSat() As String
            Get
                Return ResourceManager.GetString("SteamSat", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SubCritFlow() As String
            Get
                Return ResourceManager.GetString("SubCritFlow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TooManyEtaC() As String
            Get
                Return ResourceManager.GetString("TooManyEtaC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TooManyIter() As String
            Get
                Return ResourceManager.GetString("TooManyIter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TooManyTo() As String
            Get
                Return ResourceManager.GetString("TooManyTo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TotBPHigh() As String
            Get
                Return ResourceManager.GetString("TotBPHigh", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TRMissingLiquidDensity() As String
            Get
                Return ResourceManager.GetString("TRMissingLiquidDensity", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TRMissingVaporDensity() As String
            Get
                Return ResourceManager.GetString("TRMissingVaporDensity", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Unrec() As String
            Get
                Return ResourceManager.GetString("Unrec", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VFFail() As String
            Get
                Return ResourceManager.GetString("VFFail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VFLow() As String
            Get
                Return ResourceManager.GetString("VFLow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VFTooMany() As String
            Get
                Return ResourceManager.GetString("VFTooMany", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
