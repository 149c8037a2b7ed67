' Reads bill-of-material rows from the MES database over ODBC and turns each result row into an
' scMESBOM record. Each of the three functions opens its own connection, runs one query with
' positional parameters against the joined mespohdr, messordr and mesbomdtl tables for a fixed
' plant, and fills a DataSet. It then walks the result columns by name and copies the recognised
' ones into a new scMESBOM for each row. No state is shared between calls, because every
' connection, command and adapter is created and disposed inside the function that uses it.
#Region " Option Statements "

Option Explicit On
Option Infer Off

#End Region

#Region " Imports "

Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports TELNOVIO.StCl
Imports TELNOVIO.dBc
Imports BWT2_LCL.Extensions
Imports TELNOVIO.Q2CdB

#End Region

Partial Public Class clsEngineMES

#Region " Public Methods "

    ''' <summary>
    ''' Returns one scMESBOM for each distinct header/detail row of the given production order whose
    ''' component part number starts with NW, in parent part number order.
    ''' </summary>
    Public Function FindNW(ProductionOrder As String) As List(Of scMESBOM)
        Dim dsBOM As New DataSet

        Dim cnnMES_BOM As New OdbcConnection
        cnnMES_BOM.ConnectionString = "Driver={Sybase ASE ODBC Driver};NA=mesdb01.plant.example,5000;Database=dbmes;Uid=<user>;Pwd=<password>;"

        Dim cmdMES_BOM As New OdbcCommand
        cmdMES_BOM.Connection = cnnMES_BOM

        ' The connection is already open when Fill runs, so Fill leaves it open and the Finally
        ' block is what closes it.
        cnnMES_BOM.Open()

        ' The adapter is built around cmdMES_BOM, so its SelectCommand is that same command object
        ' from here on. Setting the timeout through SelectCommand therefore changes cmdMES_BOM.
        Dim dadMEZ_BOM As New OdbcDataAdapter(cmdMES_BOM)

        Try

        ' CommandTimeout is in seconds.
        dadMEZ_BOM.SelectCommand.CommandTimeout = 2000
        ' The DISTINCT keyword collapses rows that the two bom_nbr joins repeat. The ln_nbr and
        ' sect_id conditions keep header, order and detail rows aligned on the same line and
        ' section. The single ? placeholder takes the production order.
        Dim strODBCSQLtext As String = "SELECT DISTINCT hdr.plnt " & _
                            ",hdr.q2c_nbr " & _
                            ",odr.ln_dsply_seq_nbr " & _
                            ",hdr.sub_ln_itm_id " & _
                            ",hdr.orig_shpschd_id " & _
                            ",hdr.prdn_ord_nbr " & _
                            ",hdr.sect_id, dtl.shp_splt " & _
                            ",dtl.cell_nbr " & _
                            ",dtl.parent_part_nbr " & _
                            ",dtl.comp_part_nbr " & _
                            ",dtl.qty_per " & _
                            ",dtl.ext_qty_per " & _
                            "FROM dbmes.dbo.mespohdr as hdr " & _
                            "JOIN dbmes.dbo.messordr as odr ON hdr.bom_nbr = odr.bom_nbr " & _
                            "JOIN dbmes.dbo.mesbomdtl as dtl ON hdr.bom_nbr = dtl.bom_nbr " & _
                            "WHERE hdr.plnt='0085' AND hdr.prdn_ord_nbr=? " & _
                            "AND hdr.ln_nbr = dtl.ln_nbr AND hdr.sect_id = dtl.sect_id " & _
                            "AND hdr.ln_nbr = odr.ln_nbr AND dtl.comp_part_nbr LIKE 'NW%' " & _
                            "ORDER BY dtl.parent_part_nbr ASC"
        cmdMES_BOM.CommandText = strODBCSQLtext

        Dim strProductionOrder As String = ProductionOrder

        ' ODBC binds parameters by position, not by name, so the one value added below fills the
        ' single ? in the query.
        cmdMES_BOM.Parameters.Clear()

        Dim strparmProductionOrder As String = strProductionOrder
        cmdMES_BOM.Parameters.AddWithValue("prdn_ord_nbr", strparmProductionOrder)

        dadMEZ_BOM.SelectCommand = cmdMES_BOM

        dsBOM.Tables.Clear()

        ' If no rows match, Fill still creates Tables(0) with the selected columns and no rows.
        ' The loops below then return an empty list.
        dadMEZ_BOM.Fill(dsBOM)

        'Build a list of all the header fields to add to the record
        Dim lstHeaderFlds As New List(Of String)

        Dim s As Int16

        ' Column names are collected in result order, so position n in lstHeaderFlds is also
        ' ordinal n in every row. In this query plnt is at 0, sect_id at 6 and comp_part_nbr at
        ' 10.
        For Each colTitle As DataColumn In dsBOM.Tables(0).Columns
            lstHeaderFlds.Add(colTitle.ColumnName)
            s += 1
        Next

        Dim bomHDR As scMESBOM

        Dim lstBOMHDR As New List(Of scMESBOM)

        For Each rowrslt As DataRow In dsBOM.Tables(0).Rows

            ' s is reset for each row and advanced once per column name. This keeps rowrslt(s) on
            ' the column whose name is being tested.
            s = 0
            bomHDR = New scMESBOM

            For Each strHDRItem As String In lstHeaderFlds

                ' This writes the index, column name, value and runtime type of every cell to the
                ' console, one line per column.
                Console.WriteLine(CStr(s) & " - " & strHDRItem & vbTab & vbTab & " " & rowrslt(CInt(s)) & vbTab & vbTab & rowrslt(CInt(s)).GetType.FullName)

                ' The column name picks the field and the value is read by position. Columns with
                ' no branch here are skipped, though s still advances past them. CStr needs a
                ' non-null value, so a DBNull in a mapped column raises an exception that leaves
                ' through the Finally block.
                If strHDRItem = "plnt" Then
                    bomHDR.plnt = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "q2c_nbr" Then
                    bomHDR.q2c_nbr = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "ln_dsply_seq_nbr" Then
                    bomHDR.ln_dsply_seq_nbr = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "sub_ln_itm_id" Then
                    bomHDR.sub_ln_itm_id = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "orig_shpschd_id" Then
                    bomHDR.orig_shpschd_id = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "prdn_ord_nbr" Then
                    bomHDR.prdn_ord_nbr = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "sect_id" Then
                    bomHDR.sect_id = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "parent_part_nbr" Then
                    bomHDR.parent_part_nbr = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "comp_part_nbr" Then
                    bomHDR.comp_part_nbr = Trim(CStr(rowrslt(CInt(s))))
                End If

                s += 1

            Next

            ' A new scMESBOM is created for each row, so every list entry is a separate record.
            lstBOMHDR.Add(bomHDR)

        Next

        ' The Finally block still runs after this Return, disposing the command and adapter and
        ' closing the connection.
        Return lstBOMHDR

        Finally
        ' The command and adapter are disposed before the connection is closed. None of them
        ' outlives the call.
        cmdMES_BOM.Dispose()
        dadMEZ_BOM.Dispose()

        cnnMES_BOM.Close()
        cnnMES_BOM.Dispose()
        End Try


    End Function

    ''' <summary>
    ''' Returns the section-level quantities of one component part within one q2c number, line, sub
    ''' line item and original ship schedule. There is one entry per distinct ship split, section
    ''' and parent part.
    ''' </summary>
    Public Function rtnNWLocation(Q2CNbr As String, Q2CLine As String, Q2CSL As String, Q2CSS As String, MFGPartNbr As String) As List(Of scMESBOM)

        Dim dsBOM As New DataSet

        Dim cnnMES_BOM As New OdbcConnection
        cnnMES_BOM.ConnectionString = "Driver={Sybase ASE ODBC Driver};NA=mesdb01.plant.example,5000;Database=dbmes;Uid=<user>;Pwd=<password>;"

        Dim cmdMES_BOM As New OdbcCommand
        cmdMES_BOM.Connection = cnnMES_BOM

        cnnMES_BOM.Open()

        Dim dadMEZ_BOM As New OdbcDataAdapter(cmdMES_BOM)

        Try

        dadMEZ_BOM.SelectCommand.CommandTimeout = 2000
        ' SUM(ext_qty_per) is taken over each GROUP BY group and returned as TotSectQty. For
        ' example, two detail rows in one section with ext_qty_per 2 and 3 give one row with
        ' TotSectQty 5. The five ? placeholders take, in order: q2c number, display line, sub line
        ' item, ship schedule and component part.
        Dim strODBCSQLtext As String = "SELECT DISTINCT hdr.plnt " & _
                            ",hdr.q2c_nbr " & _
                            ",odr.ln_dsply_seq_nbr " & _
                            ",hdr.sub_ln_itm_id " & _
                            ",hdr.orig_shpschd_id " & _
                            ",hdr.prdn_ord_nbr, dtl.shp_splt " & _
                            ",hdr.sect_id " & _
                            ",dtl.parent_part_nbr " & _
                            ",dtl.comp_part_nbr " & _
                            ",SUM(dtl.ext_qty_per) AS TotSectQty " & _
                            " FROM dbmes.dbo.mespohdr as hdr " & _
                            "JOIN dbmes.dbo.messordr as odr ON hdr.bom_nbr = odr.bom_nbr " & _
                            "JOIN dbmes.dbo.mesbomdtl as dtl ON hdr.bom_nbr = dtl.bom_nbr " & _
                            "WHERE hdr.plnt='0085' " & _
                            "AND hdr.q2c_nbr=? " & _
                            "AND odr.ln_dsply_seq_nbr=? " & _
                            "AND hdr.sub_ln_itm_id=? " & _
                            "AND hdr.orig_shpschd_id=? " & _
                            "AND dtl.comp_part_nbr=? " & _
                            "AND hdr.ln_nbr = dtl.ln_nbr AND hdr.sect_id = dtl.sect_id " & _
                            "AND hdr.ln_nbr = odr.ln_nbr " & _
                            "GROUP BY hdr.plnt " & _
                            ",hdr.q2c_nbr " & _
                            ",odr.ln_dsply_seq_nbr " & _
                            ",hdr.sub_ln_itm_id " & _
                            ",hdr.orig_shpschd_id " & _
                            ",hdr.prdn_ord_nbr, dtl.shp_splt " & _
                            ",hdr.sect_id " & _
                            ",dtl.parent_part_nbr " & _
                            ",dtl.comp_part_nbr " & _
                            "ORDER BY dtl.shp_splt, hdr.sect_id, dtl.parent_part_nbr ASC"
        cmdMES_BOM.CommandText = strODBCSQLtext

        ' strMFGPartNbr holds the Q2CNbr argument, and it is what gets bound to the q2c_nbr
        ' placeholder below.
        Dim strMFGPartNbr As String = Q2CNbr
        Dim strQ2CLine As String = Q2CLine
        Dim strQ2CSL As String = Q2CSL
        Dim strQ2CSS As String = Q2CSS
        Dim strMESPartNbr As String = MFGPartNbr

        cmdMES_BOM.Parameters.Clear()

        Dim strparmMFGPartNbr As String = strMFGPartNbr
        ' These five values must be added in the same order as the ? placeholders appear in the
        ' WHERE clause. The names given here do not decide the binding, and reordering the calls
        ' would send each value to the wrong condition.
        cmdMES_BOM.Parameters.AddWithValue("q2c_nbr", strparmMFGPartNbr)
        Dim strparmQ2CLine As String = strQ2CLine
        cmdMES_BOM.Parameters.AddWithValue("ln_dsply_seq_nbr", strparmQ2CLine)
        Dim strparmQ2CSL As String = strQ2CSL
        cmdMES_BOM.Parameters.AddWithValue("sub_ln_itm_id", strparmQ2CSL)
        Dim strparmQ2CSS As String = strQ2CSS
        cmdMES_BOM.Parameters.AddWithValue("orig_shpschd_id", strparmQ2CSS)
        Dim strparmMESPartNbr As String = strMESPartNbr
        cmdMES_BOM.Parameters.AddWithValue("comp_part_nbr", strparmMESPartNbr)

        dadMEZ_BOM.SelectCommand = cmdMES_BOM

        dsBOM.Tables.Clear()

        dadMEZ_BOM.Fill(dsBOM)

        'Build a list of all the header fields to add to the record
        Dim lstHeaderFlds As New List(Of String)

        Dim s As Int16

        For Each colTitle As DataColumn In dsBOM.Tables(0).Columns
            lstHeaderFlds.Add(colTitle.ColumnName)
            s += 1
        Next

        Dim bomHDR As scMESBOM

        Dim lstBOMHDR As New List(Of scMESBOM)

        For Each rowrslt As DataRow In dsBOM.Tables(0).Rows

            s = 0
            bomHDR = New scMESBOM

            For Each strHDRItem As String In lstHeaderFlds

                ' This uses the same name-and-position mapping as FindNW, with extra branches for
                ' shp_splt and the summed TotSectQty column.
                If strHDRItem = "plnt" Then
                    bomHDR.plnt = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "q2c_nbr" Then
                    bomHDR.q2c_nbr = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "ln_dsply_seq_nbr" Then
                    bomHDR.ln_dsply_seq_nbr = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "sub_ln_itm_id" Then
                    bomHDR.sub_ln_itm_id = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "orig_shpschd_id" Then
                    bomHDR.orig_shpschd_id = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "prdn_ord_nbr" Then
                    bomHDR.prdn_ord_nbr = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "shp_splt" Then
                    bomHDR.shp_splt = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "sect_id" Then
                    bomHDR.sect_id = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "parent_part_nbr" Then
                    bomHDR.parent_part_nbr = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "comp_part_nbr" Then
                    bomHDR.comp_part_nbr = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "TotSectQty" Then
                    ' The SUM result is turned into text, trimmed and converted back to Decimal.
                    ' It is stored in ext_qty_per, so that field holds the section total here
                    ' rather than a per-row quantity.
                    bomHDR.ext_qty_per = CDec(Trim(CStr(rowrslt(CInt(s)))))
                End If

                s += 1

            Next

            lstBOMHDR.Add(bomHDR)

        Next

        ' Entries come back ordered by ship split, then section, then parent part, as set by the
        ' ORDER BY clause.
        Return lstBOMHDR

        Finally
        cmdMES_BOM.Dispose()
        dadMEZ_BOM.Dispose()

        cnnMES_BOM.Close()
        cnnMES_BOM.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Lists every order location that uses the given component part, with the summed quantity for
    ''' each ship split, section and parent part.
    ''' </summary>
    Public Function rtnOrdersByPart(comp_part_nbr As String) As List(Of scMESBOM)
        Dim dsBOM As New DataSet

        Dim cnnMES_BOM As New OdbcConnection
        cnnMES_BOM.ConnectionString = "Driver={Sybase ASE ODBC Driver};NA=mesdb01.plant.example,5000;Database=dbmes;Uid=<user>;Pwd=<password>;"

        Dim cmdMES_BOM As New OdbcCommand
        cmdMES_BOM.Connection = cnnMES_BOM

        cnnMES_BOM.Open()

        Dim dadMEZ_BOM As New OdbcDataAdapter(cmdMES_BOM)

        Try

        ' This query allows 5000 seconds, longer than the other two, because it is filtered only
        ' by component part.
        dadMEZ_BOM.SelectCommand.CommandTimeout = 5000
        ' NOT odr.bom_ref_msg = 'No BOM data found' drops order rows carrying that exact message.
        ' Under SQL null logic, the test is also not true when bom_ref_msg is NULL, so those rows
        ' are dropped as well.
        Dim strODBCSQLtext As String = "SELECT DISTINCT hdr.plnt " & _
                            ",hdr.q2c_nbr " & _
                            ",odr.ln_dsply_seq_nbr " & _
                            ",hdr.sub_ln_itm_id " & _
                            ",hdr.orig_shpschd_id " & _
                            ",hdr.prdn_ord_nbr, dtl.shp_splt " & _
                            ",hdr.sect_id " & _
                            ",dtl.parent_part_nbr " & _
                            ",dtl.comp_part_nbr " & _
                            ",SUM(dtl.ext_qty_per) AS TotSectQty " & _
                            " FROM dbmes.dbo.mespohdr as hdr " & _
                            "JOIN dbmes.dbo.messordr as odr ON hdr.bom_nbr = odr.bom_nbr " & _
                            "JOIN dbmes.dbo.mesbomdtl as dtl ON hdr.bom_nbr = dtl.bom_nbr " & _
                            "WHERE hdr.plnt='0085' " & _
                            "AND dtl.comp_part_nbr=? " & _
                            "AND NOT odr.bom_ref_msg = 'No BOM data found' " & _
                            "AND hdr.ln_nbr = dtl.ln_nbr AND hdr.sect_id = dtl.sect_id " & _
                            "AND hdr.ln_nbr = odr.ln_nbr " & _
                            "GROUP BY hdr.plnt " & _
                            ",hdr.q2c_nbr " & _
                            ",odr.ln_dsply_seq_nbr " & _
                            ",hdr.sub_ln_itm_id " & _
                            ",hdr.orig_shpschd_id " & _
                            ",hdr.prdn_ord_nbr, dtl.shp_splt " & _
                            ",hdr.sect_id " & _
                            ",dtl.parent_part_nbr " & _
                            ",dtl.comp_part_nbr " & _
                            "ORDER BY hdr.q2c_nbr, odr.ln_dsply_seq_nbr, hdr.sub_ln_itm_id, hdr.orig_shpschd_id, dtl.shp_splt, hdr.sect_id ASC"
        cmdMES_BOM.CommandText = strODBCSQLtext

        Dim strpartnbr As String = comp_part_nbr

        cmdMES_BOM.Parameters.Clear()

        Dim strparmcomp_part_nbr As String = strpartnbr
        ' This single value fills the one ? placeholder, which compares against dtl.comp_part_nbr.
        cmdMES_BOM.Parameters.AddWithValue("comp_part_nbr", strparmcomp_part_nbr)

        dadMEZ_BOM.SelectCommand = cmdMES_BOM

        dsBOM.Tables.Clear()

        dadMEZ_BOM.Fill(dsBOM)

        'Build a list of all the header fields to add to the record
        Dim lstHeaderFlds As New List(Of String)

        Dim s As Int16

        For Each colTitle As DataColumn In dsBOM.Tables(0).Columns
            lstHeaderFlds.Add(colTitle.ColumnName)
            s += 1
        Next

        Dim bomHDR As scMESBOM

        Dim lstBOMHDR As New List(Of scMESBOM)

        For Each rowrslt As DataRow In dsBOM.Tables(0).Rows

            s = 0
            bomHDR = New scMESBOM

            For Each strHDRItem As String In lstHeaderFlds

                ' This writes each cell's index, name, value and type to the console while the row
                ' is being mapped.
                Console.WriteLine(CStr(s) & " - " & strHDRItem & vbTab & vbTab & " " & rowrslt(CInt(s)) & vbTab & vbTab & rowrslt(CInt(s)).GetType.FullName)

                If strHDRItem = "plnt" Then
                    bomHDR.plnt = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "q2c_nbr" Then
                    bomHDR.q2c_nbr = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "ln_dsply_seq_nbr" Then
                    bomHDR.ln_dsply_seq_nbr = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "sub_ln_itm_id" Then
                    bomHDR.sub_ln_itm_id = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "orig_shpschd_id" Then
                    bomHDR.orig_shpschd_id = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "prdn_ord_nbr" Then
                    bomHDR.prdn_ord_nbr = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "shp_splt" Then
                    bomHDR.shp_splt = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "sect_id" Then
                    bomHDR.sect_id = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "parent_part_nbr" Then
                    bomHDR.parent_part_nbr = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "comp_part_nbr" Then
                    bomHDR.comp_part_nbr = Trim(CStr(rowrslt(CInt(s))))
                ElseIf strHDRItem = "TotSectQty" Then
                    ' As in rtnNWLocation, the group total TotSectQty is stored in ext_qty_per.
                    bomHDR.ext_qty_per = CDec(Trim(CStr(rowrslt(CInt(s)))))
                End If

                s += 1

            Next

            lstBOMHDR.Add(bomHDR)

        Next

        ' Results are ordered by q2c number, display line, sub line item, ship schedule, ship
        ' split and section.
        Return lstBOMHDR

        Finally
        ' Cleanup runs whether the mapping finished or threw, matching the other two functions.
        cmdMES_BOM.Dispose()
        dadMEZ_BOM.Dispose()

        cnnMES_BOM.Close()
        cnnMES_BOM.Dispose()
        End Try
    End Function

#End Region

End Class
