''' <summary>
''' One mdsbodq2c line as the reads of clsT2Q2CdB hand it back.
''' </summary>
Public Class scmdsbodq2c
    ''' <summary>
    ''' q2c_nbr, ln_itm, sub_ln_itm_id and shp_sched_id together identify a line. The reads example
    ''' passes these four to getByQ2Cmdsbodtd.
    ''' </summary>
    Public Property q2c_nbr As String
    Public Property ln_itm As String
    Public Property sub_ln_itm_id As String
    Public Property shp_sched_id As String
    Public Property ln_cd As String
    ''' <summary>
    ''' Date properties are not nullable, so a date that is never set holds Date's default value.
    ''' </summary>
    Public Property orig_prom_dt As Date
    Public Property curr_prom_dt As Date
    Public Property not_b4_dt As Date
    Public Property shpd_dt As Date
    Public Property shpg_loc As String
    Public Property hold_ord_ind As String
    Public Property srce_loc As String
    Public Property tot_unfld_ord_qty As Integer
    Public Property carr As String
    Public Property catlg_nbr As String
End Class
