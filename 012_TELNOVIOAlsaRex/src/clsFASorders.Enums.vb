' Holds the enums and the progress delegate shared by the partial order class, and maps many
' spellings of an assembly line onto three underlying values.
Imports BWT2_LCL

Imports TELNOVIO.StCl
Imports TELNOVIO.Q2CdB
Imports TELNOVIO.dBc

Partial Public Class clsFASorders
#Region " Enums "
    Public Enum emFASAsmblyLn
        Breakers
        Cradles
        Fabrication
        ''' <summary>
        ''' The aliases reuse the implicit values Breakers 0, Cradles 1 and Fabrication 2, so
        ''' Plant221, X221C, _2215 and e221C all equal Cradles.
        ''' </summary>
        Plant221 = Cradles
        Plant221B = Breakers
        X221B = Breakers
        X221C = Cradles
        FAB = Fabrication
        _2210 = Breakers
        _2215 = Cradles
        _Fab = Fabrication
        e221B = Breakers
        e221C = Cradles
        eFAB = Fabrication
    End Enum

    Private Enum oqAssemblyLine
        ''' <summary>
        ''' These values start at 1, unlike the zero-based enums above.
        ''' </summary>
        SwitchBoards = 1
        SwitchGear = 2
        NW221B = 3
        NW221C = 4
    End Enum
    Private Enum oqPlantId
        Columbia = 1
        ElPaso = 2
    End Enum

    Public Enum emUpdateProgType
        OrderInfo
        ResultStatus
    End Enum

#End Region

#Region " EventHandlers "
    Public Delegate Sub ueUpdateProgressEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
#End Region

End Class
