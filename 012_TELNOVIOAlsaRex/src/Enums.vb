''' <summary>
''' Flow lane of a switchboard section; the value is the FlowLaneTypes id that FindFlowLane
''' writes through UpdateProdFlow.
''' </summary>
Public Enum emSWBDFlowLane
    NONE = 0
    Green = 2
End Enum

''' <summary>
''' Build request kinds: OEM221/Bkr* for Set221OEMBuildReq, the e* kinds for Set221InternalBuildReq
''' (cradle build/cancel, breaker build/cancel for the mechanical line or QC test).
''' </summary>
Public Enum em221BldReqtype
    OEM221
    OEM221Rebuild
    BkrDrawout
    BkrDrawoutRebuild
    BkrFixed
    BkrFixedRebuild
    eCradleBuild
    eCradleCancel
    e221BldML
    e221BldQCtest
    e221CnclML
    e221CnclQCtest
End Enum

Public Enum em221BreakerType
    Drawout
    Fixed
End Enum
