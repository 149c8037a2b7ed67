Option Strict Off
Option Explicit On

Imports System.Data.EntityClient
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses

<Assembly: EdmSchemaAttribute()>

'''<summary>
'''Context of the MDSS_dbmor_dModel (Q2C_cdb.csdl/.ssdl/.msl, embedded): tables mdsbodq2c and mdsbodtd.
'''</summary>
Public Partial Class MDSS_dbmor_dEntities
    Inherits ObjectContext

    ''' <summary>
    ''' One cached object set per context instance. The property getters create each one on first
    ''' use.
    ''' </summary>
    Private _mdsbodq2c As ObjectSet(Of mdsbodq2c)
    Private _mdsbodtds As ObjectSet(Of mdsbodtd)

    Public Sub New(ByVal connection As EntityConnection)
        ' "MDSS_dbmor_dEntities" names the model's entity container and must match the embedded
        ' metadata.
        MyBase.New(connection, "MDSS_dbmor_dEntities")
        ' With lazy loading on, navigation properties load on first access while this context is
        ' still alive.
        Me.ContextOptions.LazyLoadingEnabled = True
    End Sub

    Public ReadOnly Property mdsbodq2c() As ObjectSet(Of mdsbodq2c)
        Get
            If (Me._mdsbodq2c Is Nothing) Then
                Me._mdsbodq2c = MyBase.CreateObjectSet(Of mdsbodq2c)("mdsbodq2c")
            End If
            Return Me._mdsbodq2c
        End Get
    End Property

    Public ReadOnly Property mdsbodtds() As ObjectSet(Of mdsbodtd)
        Get
            If (Me._mdsbodtds Is Nothing) Then
                ' The entity set is named "mdsbodtds" even though the type is mdsbodtd, and
                ' CreateObjectSet needs the set name.
                Me._mdsbodtds = MyBase.CreateObjectSet(Of mdsbodtd)("mdsbodtds")
            End If
            Return Me._mdsbodtds
        End Get
    End Property
End Class
