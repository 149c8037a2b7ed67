Imports System.Data.Entity
Imports System.Data.Entity.Infrastructure

''' <summary>
''' VMS (production verification) database, database first: the model is SE0085VMSModel.csdl/.ssdl/.msl,
''' embedded, named by the SE0085VMSEntities1 connection string of the host's config.
''' </summary>
Public Class SE0085VMSEntities1
    Inherits DbContext

    ''' <summary>
    ''' Passing "name=" makes Entity Framework take the connection string with exactly that name
    ''' from the application config, and construction fails if no such entry exists.
    ''' </summary>
    Public Sub New()
        MyBase.New("name=SE0085VMSEntities1")
    End Sub

    ''' <summary>
    ''' Throwing here stops Entity Framework from building a model from these classes by convention,
    ''' so the context works only when its connection string supplies the mapping metadata.
    ''' </summary>
    Protected Overrides Sub OnModelCreating(modelBuilder As DbModelBuilder)
        Throw New UnintentionalCodeFirstException()
    End Sub

    Public Overridable Property ProductVerifications As DbSet(Of ProductVerification)
    Public Overridable Property ProductNonConformances As DbSet(Of ProductNonConformance)
    Public Overridable Property Dispositions As DbSet(Of Disposition)
End Class

Public Class ProductVerification
    Public Property ProdVerId As Integer
    Public Property OrdSectsId As Integer
    Public Property VPointId As Integer
    Public Property ProdVerNonConfExist As Boolean
    Public Property ProdVerComments As String
    Public Property ProdVerUpdatedDt As Date
    ''' <summary>
    ''' Because the navigation property is Overridable, Entity Framework proxies can load the
    ''' related verification point on first access when lazy loading is on. The navigations on
    ''' ProductNonConformance work the same way.
    ''' </summary>
    Public Overridable Property QCVerificationPoint As QCVerificationPoint
End Class

Public Class QCVerificationPoint
    Public Property VPointId As Integer
    Public Property VPointName As String
End Class

Public Class ProductNonConformance
    Public Property NonConfId As Integer
    Public Property ProdVerId As Integer
    Public Property DispositionId As Integer
    ''' <summary>
    ''' The quantity is nullable, so a nonconformance may have no quantity recorded and callers must
    ''' handle Nothing.
    ''' </summary>
    Public Property NonConfQty As Short?
    Public Overridable Property ProductVerification As ProductVerification
    Public Overridable Property Disposition As Disposition
End Class

Public Class Disposition
    Public Property DispositionId As Integer
    Public Property DispositionValue As Integer
    Public Property DispositionDesc As String
End Class
