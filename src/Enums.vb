''' <summary>
''' Declares the status, edition, standard, head-shape, regime, flow-model, phase and control-valve
''' enumerations shared by the relief calculations, with CalculationStatusEnum being what the
''' scenario methods return.
''' </summary>
Public Enum CalculationStatusEnum
    CalculationOK
    CalculationWarning
    CalculationError
End Enum
Public Enum Api520Part1Edition
    Edition9
    Edition10
End Enum

Public Enum FireAreaStandard
    Api521
    Api2000
End Enum

Public Enum FIREHeadTypeEnum
    Ellipsoidal
    Hemispherical
    Flat
End Enum

Public Enum DisengagementRegime
    ChurnTurbulent
    Bubbly
End Enum

Public Enum DisengagementVesselFlowModel
    TotalBoiling
    WallBoiling
    Custom
End Enum

Public Enum FluidPhaseSelection
    Vapor
    LightLiquid
    HeavyLiquid
    Overall
    MixedLiquid
End Enum

''' <summary>
''' Maker values start at 1 explicitly, while ControlValveSizingSource below starts at 0, so a
''' stored 0 is only meaningful for the sizing source.
''' </summary>
Public Enum ControlValveMaker
    Masoneilan = 1
    Mokveld = 2
    Fisher = 3
    Introl = 4
    Valtek = 5
    CCIDrag = 6
End Enum

Public Enum ControlValveSizingSource
    PSVPlus = 0
    Universal = 1
    ISA = 2
    VendorSpecific = 3
End Enum
''' <summary>
''' Members after DP_Globe take consecutive values 2, 3 and so on up to Globe_FlowToClose at 11, so
''' inserting a member renumbers every member after it; the other valve type enums below follow the
''' same rule.
''' </summary>
Public Enum ControlValveType_Masoneilan
    DP_Globe = 1
    Series40K41K
    SP_Globe
    Camflex
    SplitBody
    CamFlex_FlowToClose
    ButterFly
    ControlBall
    SplitBody_FlowToClose
    Globe_Contoured
    Globe_FlowToClose
End Enum

Public Enum ControlValveType_ValTek
    MarkOneFlowToOpen = 1
    MarkTwoFlowToOpen
    MarkOneFlowToClose
    MarkTwoFlowToClose
    VectorOne60Deg
    VectorOne90Deg
    DragonTooth
End Enum

Public Enum ControlValveType_Mokveld
    RZD_R = 1
    RZD_RES
    RZD_RVX
    RZD_REVX
    RZD_RCX
End Enum

Public Enum ControlValveType_Introl
    Series10_FlowToOpen = 1
    Series20_FlowToOpenClose
    Series10_FlowToClose
    Series60A
    Series60
    Series10_HF
    Series20_H
    Series10_HFD
    Series20_HFD
    Series10_HFT
    Series20_HFT
End Enum
