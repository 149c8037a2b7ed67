' Holds one station's settings in memory and mirrors them to a registry key under the current
' user. The constructor sets defaults, LoadConfiguration overlays what the registry holds, and
' SaveConfiguration writes the fields back. Both create the key path through InitRegistry when it
' is missing. Every registry step closes the previous handle through ReopenKey or CloseKey before
' opening a new one, so no method leaves a key open. Setting AssemblyLine also rewrites dbServerIP
' and dbCatalog.
Imports TELNOVIO.StCl
Imports Microsoft.Win32
''' <summary>
''' Station settings kept under HKCU\Software\MibeRen\SE0085VMS. Constructor values stay in force
''' for anything the registry lacks or holds as zero or empty.
''' </summary>
Public Class clsRegistryCntl
    Private _Plant As scPlants
    Private _AssemblyLine As scAssemblyLine
    Private _Verificationpoint As New scVPoint
    Private _QCAssociates As New List(Of scAssociateData)

    '========================================================================================================================

    Private _dbServerIP As String
    Private _dbCatalog As String
    Private _SearchAllQCAssoc As Boolean
    Private _MailCopyToCurrentUser As Boolean
    ''' <summary>
    ''' These are the defaults that survive when the registry has nothing usable: PlantId 1, LevelId
    ''' 2, a fixed server name, an empty catalog, SearchAllQCAssoc on and mail copy off.
    ''' </summary>
    Public Sub New()
        _Plant = New scPlants With {.PlantId = 1}
        _AssemblyLine = New scAssemblyLine With {.LevelId = 2}
        _Verificationpoint = New scVPoint
        _QCAssociates = New List(Of scAssociateData)

        _dbServerIP = "sqlserver.example"
        _dbCatalog = ""
        _SearchAllQCAssoc = True
        _MailCopyToCurrentUser = False
    End Sub

    Property Plant() As scPlants
        Get
            Return _Plant
        End Get
        Set(ByVal value As scPlants)
            _Plant = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes through the current Plant object, so this throws if Plant has been set to
    ''' Nothing.
    ''' </summary>
    Property PlantLevel() As scLevels
        Get
            Return _Plant.PlantLevel
        End Get
        Set(ByVal value As scLevels)
            _Plant.PlantLevel = value
        End Set
    End Property
    ''' <summary>
    ''' Assigning a line replaces the connection settings, so a dbServerIP or dbCatalog set before
    ''' this is lost. Set them afterwards if they must differ.
    ''' </summary>
    Property AssemblyLine() As scAssemblyLine
        Get
            Return _AssemblyLine
        End Get
        Set(ByVal value As scAssemblyLine)
            _AssemblyLine = value
            _dbCatalog = value.DataCatalog
            ' Builds a host,port string. For example, ServerIPAddress "dbhost" with ServerPort
            ' 1433 gives "dbhost,1433".
            _dbServerIP = value.ServerIPAddress & "," & value.ServerPort
        End Set
    End Property
    Property VerificationPoint() As scVPoint
        Get
            Return _Verificationpoint
        End Get
        Set(ByVal value As scVPoint)
            _Verificationpoint = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the live list. LoadConfiguration clears and refills this same list in place unless
    ''' the property has been given a different one.
    ''' </summary>
    Property QCassociates() As List(Of scAssociateData)
        Get
            Return _QCAssociates
        End Get
        Set(ByVal value As List(Of scAssociateData))
            _QCAssociates = value
        End Set
    End Property
    ' ===================================================
    Property dbServerIP() As String
        Get
            Return _dbServerIP
        End Get
        Set(ByVal value As String)
            _dbServerIP = value
        End Set
    End Property
    Property dbCatalog() As String
        Get
            Return _dbCatalog
        End Get
        Set(ByVal value As String)
            _dbCatalog = value
        End Set
    End Property
    Property SearchAllQCAssoc() As Boolean
        Get
            Return _SearchAllQCAssoc
        End Get
        Set(ByVal value As Boolean)
            _SearchAllQCAssoc = value
        End Set
    End Property


    Property MailCopyToCurrentUser() As Boolean
        Get
            Return _MailCopyToCurrentUser
        End Get
        Set(ByVal value As Boolean)
            _MailCopyToCurrentUser = value
        End Set
    End Property

#Region "Methods"
    ''' <summary>
    ''' Creates one key level at a time, parent first, because the second step opens MibeRen, which
    ''' the first may have just made. If Software cannot be opened for writing, ParentKey1 is
    ''' Nothing and the call throws.
    ''' </summary>
    Public Sub InitRegistry()
        Dim ReadSignIn As Microsoft.Win32.RegistryKey
        Dim ParentKey1 As Microsoft.Win32.RegistryKey
        ReadSignIn = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\MibeRen", True)
        ParentKey1 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software", True)
        If ReadSignIn Is Nothing Then
            CloseKey(ParentKey1.CreateSubKey("MibeRen"))
        End If
        ' ReopenKey closes the MibeRen handle, or skips it when it is Nothing, and opens the
        ' station key to test whether it exists.
        ReadSignIn = ReopenKey(ReadSignIn, "Software\MibeRen\SE0085VMS")
        ' The Software handle is no longer needed. MibeRen becomes the parent for the second
        ' creation step.
        ParentKey1 = ReopenKey(ParentKey1, "Software\MibeRen")
        If ReadSignIn Is Nothing Then
            CloseKey(ParentKey1.CreateSubKey("SE0085VMS"))
        End If
        CloseKey(ReadSignIn)
        CloseKey(ParentKey1)
    End Sub
    Public Sub SaveConfiguration()

        Dim ReadSignIn As Microsoft.Win32.RegistryKey
        Dim ParentKey1 As Microsoft.Win32.RegistryKey

        ' The Software handle opened here is used only to be closed again at 198.
        ReadSignIn = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\MibeRen\SE0085VMS", True)
        ParentKey1 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software", True)
        If ReadSignIn Is Nothing Then
            InitRegistry()
        End If
        ' After InitRegistry the first open still holds Nothing, so the key is opened again to get
        ' a usable handle.
        ReadSignIn = ReopenKey(ReadSignIn, "Software\MibeRen\SE0085VMS")
        ParentKey1 = ReopenKey(ParentKey1, "Software\MibeRen")
        CloseKey(ParentKey1)
        ' Returns without saving anything if the key could not be created.
        If ReadSignIn Is Nothing Then
            Return
        End If

        '=========================================================================
        Try
            ' Each value sits in its own Try, so a failure on one value does not stop the rest. A
            ' value is written only when it differs. A missing value reads as Nothing, which
            ' compares unequal to a positive id, so it gets written.
            ReadSignIn = ReopenKey(ReadSignIn, "Software\MibeRen\SE0085VMS")
            If Not ReadSignIn.GetValue("Plant") = _Plant.PlantId Then
                ReadSignIn.SetValue("Plant", _Plant.PlantId)
            End If
        Catch ex As Exception
        End Try
        Try
            ReadSignIn = ReopenKey(ReadSignIn, "Software\MibeRen\SE0085VMS")
            If Not ReadSignIn.GetValue("AssemblyLine") = _AssemblyLine.LevelId Then
                ReadSignIn.SetValue("AssemblyLine", _AssemblyLine.LevelId)
            End If
        Catch ex As Exception
        End Try
        Try
            ReadSignIn = ReopenKey(ReadSignIn, "Software\MibeRen\SE0085VMS")
            If Not ReadSignIn.GetValue("VerificationPoint") = _Verificationpoint.VPointComposite Then
                ReadSignIn.SetValue("VerificationPoint", _Verificationpoint.VPointComposite)
            End If
        Catch ex As Exception
        End Try
        Try
            ' The ids are stored as a string array, which SetValue writes as a multi-string value.
            ' This value is written every time without comparing. An empty list writes an empty
            ' array, and the next load then clears the list.
            Dim CIDs() As String = Nothing
            Array.Resize(CIDs, _QCAssociates.Count)
            For i As Integer = 0 To _QCAssociates.Count - 1
                CIDs(i) = _QCAssociates(i).AssocId
            Next
            ReadSignIn = ReopenKey(ReadSignIn, "Software\MibeRen\SE0085VMS")
            ReadSignIn.SetValue("QCAssociates", CIDs)
        Catch ex As Exception
        End Try


        Try
            ReadSignIn = ReopenKey(ReadSignIn, "Software\MibeRen\SE0085VMS")
            If Not ReadSignIn.GetValue("dbServerIP") = _dbServerIP Then
                ReadSignIn.SetValue("dbServerIP", _dbServerIP)
            End If
        Catch ex As Exception
        End Try
        Try
            ReadSignIn = ReopenKey(ReadSignIn, "Software\MibeRen\SE0085VMS")
            If Not ReadSignIn.GetValue("dbCatalog") = _dbCatalog Then
                ReadSignIn.SetValue("dbCatalog", _dbCatalog)
            End If
        Catch ex As Exception
        End Try

        Try
            ReadSignIn = ReopenKey(ReadSignIn, "Software\MibeRen\SE0085VMS")
            ' SetValue stores a Boolean as the text True or False. LoadConfiguration turns that
            ' text back into a Boolean with CBool.
            If Not ReadSignIn.GetValue("SearchAllQCAssoc") = _SearchAllQCAssoc Then
                ReadSignIn.SetValue("SearchAllQCAssoc", _SearchAllQCAssoc)
            End If
        Catch ex As Exception
        End Try
        Try
            ReadSignIn = ReopenKey(ReadSignIn, "Software\MibeRen\SE0085VMS")
            If Not ReadSignIn.GetValue("MailCopyToCurrentUser") = _MailCopyToCurrentUser Then
                ReadSignIn.SetValue("MailCopyToCurrentUser", _MailCopyToCurrentUser)
            End If
        Catch ex As Exception
        End Try
        CloseKey(ReadSignIn)
    End Sub
    Public Sub LoadConfiguration()
        Dim ReadSignIn As Microsoft.Win32.RegistryKey
        ReadSignIn = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\MibeRen\SE0085VMS", True)
        If ReadSignIn Is Nothing Then
            InitRegistry()
            ReadSignIn = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\MibeRen\SE0085VMS", True)
            If ReadSignIn Is Nothing Then
                MsgBox("Unable to Load Configuration", vbInformation, "Configuration Load Error - E0001")
                Return
            End If
        End If

        ' A missing value converts to 0, so the check below keeps the constructor default.
        Dim _R_Plant As Integer = ReadSignIn.GetValue("Plant")
        If _R_Plant > 0 Then _Plant.PlantId = _R_Plant
        Dim _R_AssemblyLine As Integer = ReadSignIn.GetValue("AssemblyLine")
        If _R_AssemblyLine > 0 Then _AssemblyLine.LevelId = _R_AssemblyLine
        Dim _R_VerificationPoint As Long = ReadSignIn.GetValue("VerificationPoint")
        If _R_VerificationPoint > 0 Then _Verificationpoint.VPointComposite = _R_VerificationPoint
        ' When the value is missing, the current list is kept. Otherwise each entry becomes an
        ' associate holding only its id, so {"12","40"} gives ids 12 and 40. A non-numeric entry
        ' makes CInt throw out of this method.
        Dim CIDs() As String = ReadSignIn.GetValue("QCAssociates")
        If Not CIDs Is Nothing Then
            _QCAssociates.Clear()
            For Each row As String In CIDs
                Dim _QCAssociate As New scAssociateData
                Dim _QCAssocId As Integer
                _QCAssocId = CInt(row)
                _QCAssociate.AssocId = _QCAssocId
                _QCAssociates.Add(_QCAssociate)
            Next
        End If

        ' An empty string is treated like a missing value, and the current setting is kept.
        Dim _R_dbServerIP As String = ReadSignIn.GetValue("dbServerIP")
        If Not _R_dbServerIP Is Nothing Then
            If _R_dbServerIP.Length > 0 Then
                _dbServerIP = _R_dbServerIP
            End If
        End If

        Dim _R_dbCatalog As String = ReadSignIn.GetValue("dbCatalog")
        If Not _R_dbCatalog Is Nothing Then
            If _R_dbCatalog.Length > 0 Then
                _dbCatalog = _R_dbCatalog
            End If
        End If

        ' A missing value keeps the current setting, so an unsaved key leaves the default in
        ' force.
        Dim _R_SearchAllQCAssoc As Object = ReadSignIn.GetValue("SearchAllQCAssoc")
        Try
            If _R_SearchAllQCAssoc IsNot Nothing Then _SearchAllQCAssoc = CBool(_R_SearchAllQCAssoc)
        Catch ex As Exception
            ' Text that CBool cannot read, such as "yes", falls back to True, not to the value
            ' held before the load.
            _SearchAllQCAssoc = True
        End Try

        ' The conversion happens here, outside the Try. A missing value becomes False, so, unlike
        ' SearchAllQCAssoc, an absent entry resets this setting instead of keeping it.
        Dim _R_MailCopyToCurrentUser As Boolean = ReadSignIn.GetValue("MailCopyToCurrentUser")
        Try
            _MailCopyToCurrentUser = _R_MailCopyToCurrentUser
        Catch ex As Exception
            _MailCopyToCurrentUser = False
        End Try
        CloseKey(ReadSignIn)
    End Sub
    ''' <summary>
    ''' The key alone is not enough, for example one that InitRegistry has only just created. The
    ''' method needs a stored Plant greater than 0.
    ''' </summary>
    Public Function ConfigExist() As Boolean
        ConfigExist = False
        Dim ReadSignIn As Microsoft.Win32.RegistryKey
        ReadSignIn = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\MibeRen\SE0085VMS", True)
        If Not ReadSignIn Is Nothing Then
            Dim _R_Plant As Integer = ReadSignIn.GetValue("Plant")
            If _R_Plant > 0 Then ConfigExist = True
            CloseKey(ReadSignIn)
        End If
    End Function
    ''' <summary>
    ''' Closes the handle it is given before opening the new path, so callers must use only the
    ''' returned handle. The result is Nothing when the path does not exist.
    ''' </summary>
    Private Shared Function ReopenKey(ByVal key As RegistryKey, ByVal name As String) As RegistryKey
        CloseKey(key)
        Return Microsoft.Win32.Registry.CurrentUser.OpenSubKey(name, True)
    End Function
    ''' <summary>
    ''' Accepts Nothing, so callers can close handles that failed to open without checking them
    ''' first.
    ''' </summary>
    Private Shared Sub CloseKey(ByVal key As RegistryKey)
        If key IsNot Nothing Then key.Close()
    End Sub
#End Region

End Class
