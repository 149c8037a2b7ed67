Imports TELNOVIO.StCl

''' <summary>
''' Reads plants (SEPlants) of the CT database.
''' </summary>
Public Class clsPlant
    ''' <summary>
    ''' Provider connection string taken from the "SE0085CTEntities1" config entry by
    ''' clsDBC.GetServer. Each query puts it on a fresh context, so this one lookup serves every
    ''' call.
    ''' </summary>
    Private _CTConnection As String

    ''' <summary>
    ''' Throws ConfigurationErrorsException from GetServer when the config has no entry by that
    ''' name.
    ''' </summary>
    Public Sub New()
        Dim lcDBC As New TELNOVIO.dBc.clsDBC
        lcDBC.GetServer("SE0085CTEntities1")
        _CTConnection = lcDBC.ConnectionString
    End Sub

    Public Function rtnPlantByDesin(ByVal PlantDesin As String) As scPlants
        ' The lambda converts to an Expression, so Entity Framework turns the match into SQL
        ' instead of filtering rows in memory. The two public lookups differ only in this
        ' predicate.
        Return rtnPlant(Function(p) p.SEPlantDesin = PlantDesin)
    End Function

    Public Function rtnPlantById(ByVal PlantId As Integer) As scPlants
        Return rtnPlant(Function(p) p.SEPlantId = PlantId)
    End Function

    ''' <summary>
    ''' Nothing when no plant matches.
    ''' </summary>
    Private Function rtnPlant(ByVal Match As System.Linq.Expressions.Expression(Of Func(Of SEPlant, Boolean))) As scPlants
        ' Each call opens and disposes its own context, so the returned scPlants is a plain copy
        ' with no tracking.
        Using ctx As New SE0085CTEntities
            ' Must be set before the query below runs, because the context opens its connection
            ' only when the query executes.
            ctx.Database.Connection.ConnectionString = _CTConnection
            ' FirstOrDefault has no Order By, so if several plants share a designation, the
            ' database decides which one is returned.
            Dim p As SEPlant = ctx.SEPlants.Where(Match).FirstOrDefault
            If p Is Nothing Then Return Nothing
            Dim rtn As New scPlants
            rtn.PlantId = p.SEPlantId
            rtn.PlantDesin = p.SEPlantDesin
            rtn.PlantName = p.SEPlantName
            rtn.PlantCity = p.SEPlantCity
            rtn.PlantState = p.SEPlantState
            ' A NULL SEPlantValue becomes 0. For example, a plant row with no value gives
            ' PlantValue = 0.
            rtn.PlantValue = If(p.SEPlantValue, 0)
            ' A NULL active flag counts as inactive.
            rtn.PlantActiveBool = If(p.SEPlantActive, False)
            Return rtn
        End Using
    End Function
End Class

''' <summary>
''' Reads the assembly lines (AssemblyLines) of one plant.
''' </summary>
Public Class clsAssemblyLine
    Private _CTConnection As String
    ''' <summary>
    ''' Only rtnAssemblyLines filters by this plant. The lookups by id and by abbreviation ignore
    ''' it.
    ''' </summary>
    Private _Plant As scPlants

    ''' <summary>
    ''' rtnAssemblyLines reads Plant.PlantId, so the plant passed here has to be a real one and not
    ''' the Nothing that rtnPlant returns when nothing matches.
    ''' </summary>
    Public Sub New(ByVal Plant As scPlants)
        _Plant = Plant
        Dim lcDBC As New TELNOVIO.dBc.clsDBC
        lcDBC.GetServer("SE0085CTEntities1")
        _CTConnection = lcDBC.ConnectionString
    End Sub

    ''' <summary>
    ''' The plant's lines ordered by id; ActiveOnly leaves out inactive ones.
    ''' </summary>
    Public Function rtnAssemblyLines(ByVal ActiveOnly As Boolean) As List(Of scAssemblyLine)
        Using ctx As New SE0085CTEntities
            ctx.Database.Connection.ConnectionString = _CTConnection
            ' The query runs as SQL. When ActiveOnly is False, "Not ActiveOnly" makes every line
            ' of the plant pass. When it is True, only rows with AssemLineActive = 1 pass, and a
            ' NULL flag is left out.
            Dim q = From a In ctx.AssemblyLines
                    Where a.SEPlantId = _Plant.PlantId And (Not ActiveOnly Or a.AssemLineActive = True)
                    Order By a.AssemLineId
                    Select a
            ' ToList runs the query first, because Entity Framework cannot translate
            ' ToAssemblyLine. The mapping then happens in memory.
            Return q.ToList.Select(Function(a) ToAssemblyLine(a)).ToList
        End Using
    End Function

    Public Function rtnAssemblyLineById(ByVal AssemLineId As Integer) As scAssemblyLine
        Using ctx As New SE0085CTEntities
            ctx.Database.Connection.ConnectionString = _CTConnection
            ' Searches the lines of all plants, not just _Plant.
            Dim a = ctx.AssemblyLines.Where(Function(l) l.AssemLineId = AssemLineId).FirstOrDefault
            If a Is Nothing Then Return Nothing
            Return ToAssemblyLine(a)
        End Using
    End Function

    Public Function rtnAssemblyLineByAbbrv(ByVal PlantId As Integer, ByVal AssemLineAbbrv As String) As scAssemblyLine
        Using ctx As New SE0085CTEntities
            ctx.Database.Connection.ConnectionString = _CTConnection
            ' The plant comes from the argument, so a line of another plant can be found with the
            ' same object.
            Dim a = ctx.AssemblyLines.Where(Function(l) l.SEPlantId = PlantId And l.AssemLineAbbrv = AssemLineAbbrv).FirstOrDefault
            If a Is Nothing Then Return Nothing
            Return ToAssemblyLine(a)
        End Using
    End Function

    Private Function ToAssemblyLine(ByVal a As AssemblyLine) As scAssemblyLine
        Dim rtn As New scAssemblyLine
        rtn.LevelId = a.AssemLineId
        ' The generic level record keeps the owning plant's id as its parent.
        rtn.LevelParentId = a.SEPlantId
        rtn.LevelAbbrv = a.AssemLineAbbrv
        rtn.LevelName = a.AssemLineName
        rtn.LevelValue = If(a.AssemLineValue, 0)
        rtn.LevelActiveBool = If(a.AssemLineActive, False)
        Return rtn
    End Function
End Class
