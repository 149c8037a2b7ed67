''' <summary>
''' One mdsbodtd (back-order detail) row as the reads of clsT2Q2CdB hand it back.
''' </summary>
Public Class scmdsbodtd
    Public Property q2c_nbr As String
    Public Property ln_itm As String
    Public Property sub_ln_itm_id As String
    Public Property shp_sched_id As String
    Public Property tot_bo_qty As Integer
    Public Property tot_shpg_qty As Integer
    Public Property tot_unfld_ord_qty As Integer
    Public Property prgrs_pnt As String
    Public Property load_dt As Date
End Class
