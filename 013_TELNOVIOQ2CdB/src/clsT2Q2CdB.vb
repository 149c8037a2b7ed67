' Reads order-line records from two entity data models and copies them into plain result classes
' for callers. Two connections are opened when an instance is built: one context serves the
' mdsbodq2c and mdsbodtd sets, and the other serves the mdsq2ccd code table. Most readers build a
' LINQ query and count it. When rows exist, they walk them to fill scmdsbodq2c or scmdsbodtd
' objects, putting a sentinel ship date and a blank carrier in place of missing values. The
' remaining readers either look up one row or build a lookup of progress-point code descriptions.
' No method writes data, and every reader shares the instance's two contexts.
Imports System.Data.Objects

Public Class clsT2Q2CdB
    ''' <summary>
    ''' Connection to the first catalog; its Connection feeds ldDataProCT, which every mdsbodq2c and
    ''' mdsbodtd reader below queries.
    ''' </summary>
    Private ldConnCT As New dBConnect(emDataEntity.SEQ2C01, emDataSource.BRCCSQLCLUSTER, emInitCatalog.SE0085Q2C01, "NewCastle")
    Private ldDataProCT As New MDSS_dbmor_dEntities(ldConnCT.Connection) 'Connection must be set each time a file is Read or Written.
    ''' <summary>
    ''' Second connection, to the catalog holding the mdsq2ccd code table; only getByPPmdsq2ccd and
    ''' getHashmdsq2ccd use its context ldDataProCD.
    ''' </summary>
    Private ldConnCD As New dBConnect(emDataEntity.SEQ2C02, emDataSource.BRCCSQLCLUSTER, emInitCatalog.SE0085Q2C02, "NewCastle")
    Private ldDataProCD As New MDSS_dbmdsEntities(ldConnCD.Connection) 'Connection must be set each time a file is Read or Written.

    Public ReadOnly Property Revision As String
        Get
            Return "Version; " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision
        End Get
    End Property

    Public ReadOnly Property Author As String
        Get
            Return "Jordan Avery"
        End Get
    End Property

#Region "Read Data From mdsbodq2c Jan-Jun-2013"

    ''' <summary>
    ''' Returns a collection of classes of all records in the mdsbodq2c file for the entire table by purch_po_nbr
    ''' </summary>
    ''' <returns>List(Of scmdsbodq2c)</returns>
    ''' <remarks></remarks>
    Public Function getByPOmdsbodq2c(ByVal PONum As String) As List(Of scmdsbodq2c)
        Dim Ld2List As List(Of scmdsbodq2c) = Nothing
        Dim LstClass As List(Of scmdsbodq2c) = New List(Of scmdsbodq2c)
        Dim Ld2Qri As IQueryable(Of mdsbodq2c) = Nothing
        ' ObjectQuery over the mdsbodq2c set; nothing reaches the database until the query built
        ' from it is counted or enumerated.
        Dim Ld2Coll As ObjectQuery(Of mdsbodq2c) = ldDataProCT.mdsbodq2c
        Dim CollCnt As Integer = 0

        ' Matches only the exact PO number and orders by current promise date, then schedule id,
        ' so the list comes back in promise-date sequence; a PONum with no rows yields an empty
        ' list rather than Nothing.
        Ld2Qri = From q In Ld2Coll
                 Where q.purch_po_nbr = PONum
                 Order By q.curr_prom_dt, q.shp_sched_id
                 Select q
        If Ld2Qri IsNot Nothing Then
            ' Count runs its own query against the store, and the For Each below runs the filtered
            ' query again to fetch the rows.
            CollCnt = Ld2Qri.Count
            If CollCnt > 0 Then
                For Each Ld2 As mdsbodq2c In Ld2Qri
                    ' Each entity is copied field by field into a detached scmdsbodq2c; ln_cd is
                    ' not copied here, so it keeps the class's default value.
                    Dim mdsbodq2c As New scmdsbodq2c
                    mdsbodq2c.q2c_nbr = Ld2.q2c_nbr
                    mdsbodq2c.ln_itm = Ld2.ln_itm
                    mdsbodq2c.sub_ln_itm_id = Ld2.sub_ln_itm_id
                    mdsbodq2c.shp_sched_id = Ld2.shp_sched_id
                    mdsbodq2c.orig_prom_dt = Ld2.orig_prom_dt
                    mdsbodq2c.curr_prom_dt = Ld2.curr_prom_dt
                    mdsbodq2c.not_b4_dt = Ld2.not_b4_dt
                    Try
                        ' A missing ship date is replaced with the fixed sentinel date, so callers
                        ' always get a value and can spot rows without a ship date by comparing
                        ' against it.
                        If Ld2.shpd_dt.HasValue Then
                            mdsbodq2c.shpd_dt = Ld2.shpd_dt
                        Else
                            mdsbodq2c.shpd_dt = "1901-01-01"
                        End If
                    Catch ex As Exception
                        ' The Catch assigns the same sentinel, so an exception while reading the
                        ' ship date also leaves a value instead of propagating out of the loop.
                        mdsbodq2c.shpd_dt = "1901-01-01"
                    End Try
                    mdsbodq2c.shpg_loc = Ld2.shpg_loc
                    mdsbodq2c.hold_ord_ind = Ld2.hold_ord_ind
                    mdsbodq2c.srce_loc = Ld2.srce_loc
                    mdsbodq2c.tot_unfld_ord_qty = Ld2.tot_unfld_ord_qty
                    Try
                        ' A null carrier becomes a single space, so the copied carrier is never
                        ' Nothing; the Catch below applies the same default.
                        If Ld2.carr IsNot Nothing Then
                            mdsbodq2c.carr = Ld2.carr
                        Else
                            mdsbodq2c.carr = " "
                        End If

                    Catch ex As Exception
                        mdsbodq2c.carr = " "
                    End Try
                    mdsbodq2c.catlg_nbr = Ld2.catlg_nbr
                    LstClass.Add(mdsbodq2c)
                Next

            End If
        End If

        Ld2List = LstClass
        Return Ld2List
    End Function
    ''' <summary>
    ''' Returns a collection of classes of all records in the mdsbodq2c file for the passed entire table by shpd_dt 
    ''' </summary>
    ''' <returns>List(Of scmdsbodq2c)</returns>
    ''' <remarks></remarks>
    Public Function getByShipDtmdsbodq2c(ByVal ShipDate As Date) As List(Of scmdsbodq2c)
        Dim Ld2List As List(Of scmdsbodq2c) = Nothing
        Dim LstClass As List(Of scmdsbodq2c) = New List(Of scmdsbodq2c)
        Dim Ld2Qri As IQueryable(Of mdsbodq2c) = Nothing
        Dim Ld2Coll As ObjectQuery(Of mdsbodq2c) = ldDataProCT.mdsbodq2c
        Dim CollCnt As Integer = 0

        ' Keeps rows shipped on or after ShipDate at manufacturing location "085"; rows whose ship
        ' date is null fail that comparison in the store and are excluded.
        Ld2Qri = From q In Ld2Coll
                 Where q.shpd_dt >= ShipDate _
                 And q.mfg_loc = "085"
                 Order By q.curr_prom_dt, q.shp_sched_id
                 Select q
        If Ld2Qri IsNot Nothing Then
            CollCnt = Ld2Qri.Count
            If CollCnt > 0 Then
                For Each Ld2 As mdsbodq2c In Ld2Qri
                    ' Same copy as getByPOmdsbodq2c: ln_cd is left unset, and nulls in ship date
                    ' and carrier are defaulted.
                    Dim mdsbodq2c As New scmdsbodq2c
                    mdsbodq2c.q2c_nbr = Ld2.q2c_nbr
                    mdsbodq2c.ln_itm = Ld2.ln_itm
                    mdsbodq2c.sub_ln_itm_id = Ld2.sub_ln_itm_id
                    mdsbodq2c.shp_sched_id = Ld2.shp_sched_id
                    mdsbodq2c.orig_prom_dt = Ld2.orig_prom_dt
                    mdsbodq2c.curr_prom_dt = Ld2.curr_prom_dt
                    mdsbodq2c.not_b4_dt = Ld2.not_b4_dt
                    Try
                        If Ld2.shpd_dt.HasValue Then
                            mdsbodq2c.shpd_dt = Ld2.shpd_dt
                        Else
                            mdsbodq2c.shpd_dt = "1901-01-01"
                        End If
                    Catch ex As Exception
                        mdsbodq2c.shpd_dt = "1901-01-01"
                    End Try
                    mdsbodq2c.shpg_loc = Ld2.shpg_loc
                    mdsbodq2c.hold_ord_ind = Ld2.hold_ord_ind
                    mdsbodq2c.srce_loc = Ld2.srce_loc
                    mdsbodq2c.tot_unfld_ord_qty = Ld2.tot_unfld_ord_qty
                    Try
                        If Ld2.carr IsNot Nothing Then
                            mdsbodq2c.carr = Ld2.carr
                        Else
                            mdsbodq2c.carr = " "
                        End If

                    Catch ex As Exception
                        mdsbodq2c.carr = " "
                    End Try
                    mdsbodq2c.catlg_nbr = Ld2.catlg_nbr
                    LstClass.Add(mdsbodq2c)
                Next

            End If
        End If

        Ld2List = LstClass
        Return Ld2List
    End Function
#End Region

#Region "Read Data From mdsbodq2c Jul-Dec-2013 (Couldn't name variables the same between endpoints (section of file))"
    ''' <summary>
    ''' Returns a collection of classes of all records in the mdsbodq2c file for the entire table by purch_po_nbr
    ''' </summary>
    ''' <returns>List(Of scmdsbodq2c)</returns>
    ''' <remarks></remarks>
    Public Function savegetByPOmdsbodq2c(ByVal PONum As String) As List(Of scmdsbodq2c)
        Dim LstClass As List(Of scmdsbodq2c) = New List(Of scmdsbodq2c)
        ' The query's element type is the result class itself, so the store hands back finished
        ' objects and no per-row copy loop is needed.
        Dim Ld2Qri As IQueryable(Of scmdsbodq2c) = Nothing
        Dim Ld2Coll As ObjectQuery(Of mdsbodq2c) = ldDataProCT.mdsbodq2c
        Dim CollCnt As Integer = 0

        ' The rows are projected straight into scmdsbodq2c, so the blank carrier default used by
        ' the other readers is not applied here. A null ship date becomes 1901-01-01, as there.
        Ld2Qri = From q In Ld2Coll
                 Where q.purch_po_nbr = PONum
                 Order By q.curr_prom_dt, q.shp_sched_id
                 Select New scmdsbodq2c With {.q2c_nbr = q.q2c_nbr,
                                              .ln_itm = q.ln_itm,
                                              .sub_ln_itm_id = q.sub_ln_itm_id,
                                              .shp_sched_id = q.shp_sched_id,
                                              .orig_prom_dt = q.orig_prom_dt,
                                              .curr_prom_dt = q.curr_prom_dt,
                                              .not_b4_dt = q.not_b4_dt,
                                              .shpd_dt = If(q.shpd_dt, #1/1/1901#),
                                              .shpg_loc = q.shpg_loc,
                                              .hold_ord_ind = q.hold_ord_ind,
                                              .srce_loc = q.srce_loc,
                                              .tot_unfld_ord_qty = q.tot_unfld_ord_qty,
                                              .carr = q.carr,
                                              .catlg_nbr = q.catlg_nbr}

        If Ld2Qri IsNot Nothing Then
            ' Count and ToList each send a query; when Count is zero, the empty list created above
            ' is returned unchanged.
            CollCnt = Ld2Qri.Count
            If CollCnt > 0 Then
                ' ToList materializes the projection; ln_cd is not among the projected fields, so
                ' it stays at its default in every returned object.
                LstClass = Ld2Qri.ToList()
            End If
        End If

        Return LstClass
    End Function
#End Region

#Region "Read Data From mdsbodtd Imports 1 Record Based on Primary Key"

    ''' <summary>
    ''' Returns a single class of requested line item from the mdsbodtd file by PK.
    ''' </summary>
    ''' <param name="q2c_num">System.String; q2c_nbr</param>
    ''' <param name="ln_itm">System.String; ln_itm</param>
    ''' <param name="sub_ln_itm_id">System.string; sub_ln_itm_id</param>
    ''' <param name="shp_sched_id">System.string; shp_sched_id</param>
    ''' <returns>scmdsbodtd</returns>
    ''' <remarks></remarks>
    Public Function getByQ2Cmdsbodtd(ByVal q2c_num As String, ByVal ln_itm As String, ByVal sub_ln_itm_id As String, ByVal shp_sched_id As String) As scmdsbodtd
        ' Starts as an empty scmdsbodtd, so a key with no matching row returns an object with
        ' default fields instead of Nothing; a miss is only visible through those default fields.
        Dim td_Data As scmdsbodtd = New scmdsbodtd 'This Class variable is for returning only one record.
        Dim RecordSet As IQueryable(Of scmdsbodtd) = Nothing 'This variable is for returning only one record.
        Dim CollCnt As Integer = 0

        Dim StagingTable As ObjectSet(Of mdsbodtd) = ldDataProCT.mdsbodtds
        ' Several rows may share the four-part key. Ordering by load_dt descending and taking one
        ' keeps only the most recently loaded row; for example, if rows were loaded on two
        ' different days, the later day's row is returned.
        RecordSet = From q In StagingTable
                    Where q.q2c_nbr = q2c_num _
                      And q.ln_itm = ln_itm _
                      And q.sub_ln_itm_id = sub_ln_itm_id _
                      And q.shp_sched_id = shp_sched_id
                    Order By q.load_dt Descending
                    Select New scmdsbodtd With {.q2c_nbr = q.q2c_nbr,
                                                .ln_itm = q.ln_itm,
                                                .sub_ln_itm_id = q.sub_ln_itm_id,
                                                .shp_sched_id = q.shp_sched_id,
                                                .tot_bo_qty = q.tot_bo_qty,
                                                .tot_shpg_qty = q.tot_shpg_qty,
                                                .tot_unfld_ord_qty = q.tot_unfld_ord_qty,
                                                .prgrs_pnt = q.prgrs_pnt,
                                                .load_dt = q.load_dt}
                    Take 1

        If RecordSet IsNot Nothing Then
            CollCnt = RecordSet.Count
            If CollCnt > 0 Then
                ' Take 1 bounds the result, so Count above is at most one and First returns that
                ' single row.
                td_Data = RecordSet.First
            End If
        End If

        Return td_Data
    End Function
#End Region

#Region "Read Data From mdsbodq2c Imports 1 Record Based on Primary Key"


    ''' <summary>
    ''' Returns a single class of requested line item from the mdsbodq2c file by PK.
    ''' </summary>
    ''' <param name="q2c_num">System.String; q2c_nbr</param>
    ''' <param name="ln_itm">System.String; ln_itm</param>
    ''' <param name="sub_ln_itm_id">System.string; sub_ln_itm_id</param>
    ''' <param name="shp_sched_id">System.string; shp_sched_id</param>
    ''' <returns>List(Of scmdsbodq2c)</returns>
    ''' <remarks></remarks>
    Public Function getByQ2Cmdsbodq2c(ByVal q2c_num As String, ByVal ln_itm As String, ByVal sub_ln_itm_id As String, ByVal shp_sched_id As String) As List(Of scmdsbodq2c)
        Dim Ld2List As List(Of scmdsbodq2c) = Nothing
        Dim LstClass As List(Of scmdsbodq2c) = New List(Of scmdsbodq2c)
        Dim Ld2Qri As IQueryable(Of mdsbodq2c) = Nothing
        Dim Ld2Coll As ObjectQuery(Of mdsbodq2c) = ldDataProCT.mdsbodq2c
        Dim CollCnt As Integer = 0

        ' Filters on all four key parts, but the result is a list, so any rows sharing that key
        ' all come back, ordered by promise date and schedule id.
        Ld2Qri = From q In Ld2Coll
                 Where q.q2c_nbr = q2c_num _
                   And q.ln_itm = ln_itm _
                   And q.sub_ln_itm_id = sub_ln_itm_id _
                   And q.shp_sched_id = shp_sched_id
                 Order By q.curr_prom_dt, q.shp_sched_id
                 Select q
        If Ld2Qri IsNot Nothing Then
            CollCnt = Ld2Qri.Count
            If CollCnt > 0 Then
                For Each Ld2 As mdsbodq2c In Ld2Qri
                    ' Unlike the PO and ship-date readers, this copy also carries ln_cd.
                    Dim mdsbodq2c As New scmdsbodq2c
                    mdsbodq2c.q2c_nbr = Ld2.q2c_nbr
                    mdsbodq2c.ln_itm = Ld2.ln_itm
                    mdsbodq2c.sub_ln_itm_id = Ld2.sub_ln_itm_id
                    mdsbodq2c.shp_sched_id = Ld2.shp_sched_id
                    mdsbodq2c.ln_cd = Ld2.ln_cd
                    mdsbodq2c.orig_prom_dt = Ld2.orig_prom_dt
                    mdsbodq2c.curr_prom_dt = Ld2.curr_prom_dt
                    mdsbodq2c.not_b4_dt = Ld2.not_b4_dt
                    Try
                        If Ld2.shpd_dt.HasValue Then
                            mdsbodq2c.shpd_dt = Ld2.shpd_dt
                        Else
                            mdsbodq2c.shpd_dt = "1901-01-01"
                        End If
                    Catch ex As Exception
                        mdsbodq2c.shpd_dt = "1901-01-01"
                    End Try
                    mdsbodq2c.shpg_loc = Ld2.shpg_loc
                    mdsbodq2c.hold_ord_ind = Ld2.hold_ord_ind
                    mdsbodq2c.srce_loc = Ld2.srce_loc
                    mdsbodq2c.tot_unfld_ord_qty = Ld2.tot_unfld_ord_qty
                    Try
                        If Ld2.carr IsNot Nothing Then
                            mdsbodq2c.carr = Ld2.carr
                        Else
                            mdsbodq2c.carr = " "
                        End If

                    Catch ex As Exception
                        mdsbodq2c.carr = " "
                    End Try
                    mdsbodq2c.catlg_nbr = Ld2.catlg_nbr
                    LstClass.Add(mdsbodq2c)
                Next

            End If
        End If

        Ld2List = LstClass
        Return Ld2List
    End Function

#End Region

#Region "Read Data From mdsbodq2c Based on q2c_base.curr_prom_dt Equal to CurrentPromDate" '========= This was created so only one day's corections would be corrected. =========


    ''' <summary>
    ''' Returns a collection of classes of all records in the mdsbodq2c file for the requested curr_prom_dt.
    ''' </summary>
    ''' <returns>List(Of scmdsbodq2c)</returns>
    ''' <remarks></remarks>
    Public Function getByCurrDtmdsbodq2c(ByVal CurrentPromDate As Date) As List(Of scmdsbodq2c)
        Dim Ld2List As List(Of scmdsbodq2c) = Nothing
        Dim LstClass As List(Of scmdsbodq2c) = New List(Of scmdsbodq2c)
        Dim Ld2Qri As IQueryable(Of mdsbodq2c) = Nothing
        Dim Ld2Coll As ObjectQuery(Of mdsbodq2c) = ldDataProCT.mdsbodq2c
        Dim CollCnt As Integer = 0

        ' Selects rows promised exactly on CurrentPromDate and sorts them by the four key parts,
        ' so rows of the same order and line sit together.
        Ld2Qri = From q In Ld2Coll
                 Where q.curr_prom_dt = CurrentPromDate
                 Order By q.curr_prom_dt, q.q2c_nbr, q.ln_itm, q.sub_ln_itm_id, q.shp_sched_id
                 Select q
        If Ld2Qri IsNot Nothing Then
            CollCnt = Ld2Qri.Count
            If CollCnt > 0 Then
                For Each Ld2 As mdsbodq2c In Ld2Qri
                    ' ln_cd is copied here, as in getByQ2Cmdsbodq2c.
                    Dim mdsbodq2c As New scmdsbodq2c
                    mdsbodq2c.q2c_nbr = Ld2.q2c_nbr
                    mdsbodq2c.ln_itm = Ld2.ln_itm
                    mdsbodq2c.sub_ln_itm_id = Ld2.sub_ln_itm_id
                    mdsbodq2c.shp_sched_id = Ld2.shp_sched_id
                    mdsbodq2c.ln_cd = Ld2.ln_cd
                    mdsbodq2c.orig_prom_dt = Ld2.orig_prom_dt
                    mdsbodq2c.curr_prom_dt = Ld2.curr_prom_dt
                    mdsbodq2c.not_b4_dt = Ld2.not_b4_dt
                    Try
                        If Ld2.shpd_dt.HasValue Then
                            mdsbodq2c.shpd_dt = Ld2.shpd_dt
                        Else
                            mdsbodq2c.shpd_dt = "1901-01-01"
                        End If
                    Catch ex As Exception
                        mdsbodq2c.shpd_dt = "1901-01-01"
                    End Try
                    mdsbodq2c.shpg_loc = Ld2.shpg_loc
                    mdsbodq2c.hold_ord_ind = Ld2.hold_ord_ind
                    mdsbodq2c.srce_loc = Ld2.srce_loc
                    mdsbodq2c.tot_unfld_ord_qty = Ld2.tot_unfld_ord_qty
                    Try
                        If Ld2.carr IsNot Nothing Then
                            mdsbodq2c.carr = Ld2.carr
                        Else
                            mdsbodq2c.carr = " "
                        End If

                    Catch ex As Exception
                        mdsbodq2c.carr = " "
                    End Try
                    mdsbodq2c.catlg_nbr = Ld2.catlg_nbr
                    LstClass.Add(mdsbodq2c)
                Next

            End If
        End If

        Ld2List = LstClass
        Return Ld2List
    End Function
#End Region

#Region "Read Data From mdsbodq2c Based on q2c_base.ln_cd"


    ''' <summary>
    ''' Returns a collection of classes of all records in the mdsbodq2c file for the requested ln_cd.
    ''' </summary>
    ''' <returns>List(Of scmdsbodq2c)</returns>
    ''' <remarks></remarks>
    Public Function getOpenByLineCdmdsbodq2c(ByVal LineCd As String) As List(Of scmdsbodq2c)
        Dim Ld2List As List(Of scmdsbodq2c) = Nothing
        Dim LstClass As List(Of scmdsbodq2c) = New List(Of scmdsbodq2c)
        Dim Ld2Qri As IQueryable(Of mdsbodq2c) = Nothing
        Dim Ld2Coll As ObjectQuery(Of mdsbodq2c) = ldDataProCT.mdsbodq2c
        Dim CollCnt As Integer = 0

        ' Treats a row as open when its ship date is at or before the early cutoff, which includes
        ' the sentinel value; its current promise date must also fall inside the fixed window, and
        ' it must match location "085" and LineCd. Rows with a null ship date fail the cutoff
        ' comparison and are left out.
        Ld2Qri = From q In Ld2Coll
                 Where (q.shpd_dt <= CDate("1910-01-01") And q.curr_prom_dt >= CDate("2013-01-01") And q.curr_prom_dt <= CDate("2020-01-01")) _
                     And q.mfg_loc = "085" _
                     And q.ln_cd = LineCd
                 Order By q.curr_prom_dt, q.shp_sched_id
                 Select q
        If Ld2Qri IsNot Nothing Then
            CollCnt = Ld2Qri.Count
            If CollCnt > 0 Then
                For Each Ld2 As mdsbodq2c In Ld2Qri
                    ' ln_cd is not copied even though it is the filter value, so every returned
                    ' object keeps the default ln_cd; the caller already holds LineCd.
                    Dim mdsbodq2c As New scmdsbodq2c
                    mdsbodq2c.q2c_nbr = Ld2.q2c_nbr
                    mdsbodq2c.ln_itm = Ld2.ln_itm
                    mdsbodq2c.sub_ln_itm_id = Ld2.sub_ln_itm_id
                    mdsbodq2c.shp_sched_id = Ld2.shp_sched_id
                    mdsbodq2c.orig_prom_dt = Ld2.orig_prom_dt
                    mdsbodq2c.curr_prom_dt = Ld2.curr_prom_dt
                    mdsbodq2c.not_b4_dt = Ld2.not_b4_dt
                    Try
                        If Ld2.shpd_dt.HasValue Then
                            mdsbodq2c.shpd_dt = Ld2.shpd_dt
                        Else
                            mdsbodq2c.shpd_dt = "1901-01-01"
                        End If
                    Catch ex As Exception
                        mdsbodq2c.shpd_dt = "1901-01-01"
                    End Try
                    mdsbodq2c.shpg_loc = Ld2.shpg_loc
                    mdsbodq2c.hold_ord_ind = Ld2.hold_ord_ind
                    mdsbodq2c.srce_loc = Ld2.srce_loc
                    mdsbodq2c.tot_unfld_ord_qty = Ld2.tot_unfld_ord_qty
                    Try
                        If Ld2.carr IsNot Nothing Then
                            mdsbodq2c.carr = Ld2.carr
                        Else
                            mdsbodq2c.carr = " "
                        End If

                    Catch ex As Exception
                        mdsbodq2c.carr = " "
                    End Try
                    mdsbodq2c.catlg_nbr = Ld2.catlg_nbr
                    LstClass.Add(mdsbodq2c)
                Next

            End If
        End If

        Ld2List = LstClass
        Return Ld2List
    End Function
#End Region

#Region "Read Data From mdsbodtd Imports Coverted to VB Code By Project - September 2015"
    ''' <summary>
    ''' Same lookup as getByQ2Cmdsbodtd except for the tie-break: when several rows share the key,
    ''' the one with the highest prgrs_pnt is returned rather than the latest load.
    ''' </summary>
    Public Function getByQ2CmdsbodtdCOV(ByVal q2c_num As String, ByVal ln_itm As String, ByVal sub_ln_itm_id As String, ByVal shp_sched_id As String) As scmdsbodtd
        ' A key with no row again yields a default-filled object rather than Nothing.
        Dim td_Data As scmdsbodtd = New scmdsbodtd 'This Class variable is for returning only one record.
        Dim RecordSet As IQueryable(Of scmdsbodtd) = Nothing 'This variable is for returning only one record.
        Dim CollCnt As Integer = 0

        Dim StagingTable As ObjectSet(Of mdsbodtd) = ldDataProCT.mdsbodtds
        RecordSet = From q In StagingTable
                    Where q.q2c_nbr = q2c_num _
                      And q.ln_itm = ln_itm _
                      And q.sub_ln_itm_id = sub_ln_itm_id _
                      And q.shp_sched_id = shp_sched_id
                    Order By q.prgrs_pnt Descending
                    Select New scmdsbodtd With {.q2c_nbr = q.q2c_nbr,
                                                .ln_itm = q.ln_itm,
                                                .sub_ln_itm_id = q.sub_ln_itm_id,
                                                .shp_sched_id = q.shp_sched_id,
                                                .tot_bo_qty = q.tot_bo_qty,
                                                .tot_shpg_qty = q.tot_shpg_qty,
                                                .tot_unfld_ord_qty = q.tot_unfld_ord_qty,
                                                .prgrs_pnt = q.prgrs_pnt,
                                                .load_dt = q.load_dt}
                    Take 1

        If RecordSet IsNot Nothing Then
            CollCnt = RecordSet.Count
            If CollCnt > 0 Then
                td_Data = RecordSet.First
            End If
        End If

        Return td_Data
    End Function

#End Region

#Region "Read Data From mdsq2ccd By PrgrsPntCol"


    ''' <summary>
    ''' Returns a single string containing the mdsq2ccd.cd_desc file for the passed PrgrsPntCol.
    ''' </summary>
    ''' <param name="prgrs_pnt">System.String; prgrs_pnt</param>
    ''' <returns>System.String; cd_desc</returns>
    ''' <remarks></remarks>
    Public Function getByPPmdsq2ccd(ByVal prgrs_pnt As String) As String
        ' The empty string is what callers receive when no description matches.
        Dim PPStr As String = ""
        Dim RecordSet As IQueryable(Of String) 'This variable is for returning only one record.
        Dim CollCnt As Integer = 0
        Dim StagingTable As ObjectSet(Of mdsq2ccd) = ldDataProCD.mdsq2ccd
        ' Both the stored code number and prgrs_pnt are converted to Double before comparing, so
        ' "07" and "7" both become 7 and match; only rows whose col_nm is PRGRS_PNT are
        ' considered.
        RecordSet = From q In StagingTable
                    Where CDbl(q.col_nm_cd_nbr) = CDbl(prgrs_pnt) _
                        And q.col_nm = "PRGRS_PNT"
                    Select q.cd_desc

        If RecordSet IsNot Nothing Then
            CollCnt = RecordSet.Count
            If CollCnt > 0 Then
                ' With no Order By, First takes whichever matching description the store returns
                ' first if a code number repeats.
                PPStr = RecordSet.First
            End If
        End If

        Return PPStr
    End Function

#End Region

#Region "Get Hashmdsq2ccd By progress_point"

    ''' <summary>
    ''' Builds a table from each PRGRS_PNT code number to its description, so callers can look up
    ''' many progress points without issuing one query each.
    ''' </summary>
    Public Function getHashmdsq2ccd() As Hashtable
        Dim myHash As Hashtable = New Hashtable
        Dim LstQ2ccd As IQueryable(Of mdsq2ccd)
        ' The ordering only affects insertion sequence; a Hashtable does not preserve it when
        ' enumerated.
        Dim Ld2Qri = From q In ldDataProCD.mdsq2ccd
                 Where q.col_nm = "PRGRS_PNT"
                 Order By q.col_nm_cd_nbr
        LstQ2ccd = From q In Ld2Qri
            Select q

        ' Keys are the stored code numbers as they are, without the Double conversion that
        ' getByPPmdsq2ccd applies, so a lookup must use the same form as the stored value.
        If LstQ2ccd IsNot Nothing AndAlso LstQ2ccd.Count > 0 Then
            For Each Q2ccd As mdsq2ccd In LstQ2ccd
                ' Hashtable.Add throws ArgumentException if two rows share a code number, so a
                ' duplicate code aborts the whole build.
                myHash.Add(Q2ccd.col_nm_cd_nbr, Q2ccd.cd_desc)
            Next
        End If

        Return myHash
    End Function
#End Region

End Class
