''' <summary>
''' Declares three enumerations whose members carry explicit consecutive integer values starting at
''' zero.
''' </summary>
Public Enum emInitCatalog
    SE0085CT = 0
    SE0085WO = 1
    SE0085QMS = 2
    SE0085VMS = 3
    SE0085Q2C01 = 4
    SE0085Q2C02 = 5
End Enum
Public Enum emDataSource
    SESQLSVR01 = 0
    BRCCSQLCLUSTER = 1
End Enum
''' <summary>
''' Six members numbered 0 to 5, the same range as emInitCatalog.
''' </summary>
Public Enum emDataEntity
    SECommonTables = 0
    SEWalkOut = 1
    SEQMS = 2
    SEVMS = 3
    SEQ2C01 = 4
    SEQ2C02 = 5
End Enum
