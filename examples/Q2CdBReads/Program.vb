Imports TELNOVIO.Q2CdB

''' <summary>
''' Prints the Q2C lines of a customer PO (argument 1) with their progress-point texts.
''' </summary>
Module Program
    ''' <summary>
    ''' args(0) is the customer PO and must be given.
    ''' </summary>
    Sub Main(ByVal args() As String)
        Dim Q2C As New clsT2Q2CdB
        ' The progress-point table is loaded once. Only its count is printed, while each line's
        ' text comes from getByPPmdsq2ccd.
        Dim Points As Hashtable = Q2C.getHashmdsq2ccd
        For Each Line In Q2C.getByPOmdsbodq2c(args(0))
            ' The detail row supplies prgrs_pnt, the code whose text is printed last on the line.
            Dim Detail = Q2C.getByQ2Cmdsbodtd(Line.q2c_nbr, Line.ln_itm, Line.sub_ln_itm_id, Line.shp_sched_id)
            Console.WriteLine("{0}-{1}-{2}-{3} {4} promised {5:MM/dd/yyyy} shipped {6:MM/dd/yyyy} {7}", Line.q2c_nbr, Line.ln_itm, Line.sub_ln_itm_id,
                              Line.shp_sched_id, Line.catlg_nbr, Line.curr_prom_dt, Line.shpd_dt, Q2C.getByPPmdsq2ccd(Detail.prgrs_pnt))
        Next
        Console.WriteLine("{0} progress points", Points.Count)
    End Sub
End Module
