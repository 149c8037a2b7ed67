Option Strict Off
Option Explicit On

Imports System
Imports System.Data.EntityClient
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization


'''<summary>
'''No Metadata Documentation available.
'''</summary>
Public Partial Class MDSS_dbmdsEntities
    Inherits System.Data.Objects.ObjectContext
    
    ''' <summary>
    ''' Created on first read of the mdsq2ccd property and then reused for the life of this
    ''' context.
    ''' </summary>
    Private _mdsq2ccd As ObjectSet(Of mdsq2ccd)
    
    '''<summary>
    '''Initializes a new MDSS_dbmdsEntities object using the connection string found in the 'MDSS_dbmdsEntities' section of the application configuration file.
    '''</summary>
    Public Sub New()
        ' The name= form reads the connection string from the MDSS_dbmdsEntities entry of the
        ' configuration file. The second argument is the default container name used to
        ' resolve entity set names.
        MyBase.New("name=MDSS_dbmdsEntities", "MDSS_dbmdsEntities")
        ' All three constructors set this the same way, so loading behaviour does not depend
        ' on which constructor is used.
        Me.ContextOptions.LazyLoadingEnabled = true
        ' Runs last, after the options above, so a partial implementation sees the configured
        ' context.
        OnContextCreated
    End Sub
    
    '''<summary>
    '''Initialize a new MDSS_dbmdsEntities object.
    '''</summary>
    Public Sub New(ByVal connectionString As String)
        ' Accepts a full entity connection string (metadata, provider and provider connection
        ' string) or a name= reference.
        MyBase.New(connectionString, "MDSS_dbmdsEntities")
        Me.ContextOptions.LazyLoadingEnabled = true
        OnContextCreated
    End Sub
    
    '''<summary>
    '''Initialize a new MDSS_dbmdsEntities object.
    '''</summary>
    Public Sub New(ByVal connection As EntityConnection)
        MyBase.New(connection, "MDSS_dbmdsEntities")
        Me.ContextOptions.LazyLoadingEnabled = true
        OnContextCreated
    End Sub
    
    Partial Private Sub OnContextCreated()
    End Sub
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    Public ReadOnly Property mdsq2ccd() As ObjectSet(Of mdsq2ccd)
        Get
            If (Me._mdsq2ccd Is Nothing) Then
                ' The string must match the entity set name in the model. A mismatch throws
                ' here on first access, not at construction.
                Me._mdsq2ccd = MyBase.CreateObjectSet(Of mdsq2ccd)("mdsq2ccd")
            End If
            Return Me._mdsq2ccd
        End Get
    End Property
    
    '''<summary>
    '''Deprecated Method for adding a new object to the mdsq2ccd EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddTomdsq2ccd(ByVal mdsq2ccd As mdsq2ccd)
        ' Adds the entity in the Added state. Nothing is written until SaveChanges is called
        ' on this context.
        MyBase.AddObject("mdsq2ccd", mdsq2ccd)
    End Sub
End Class

'''<summary>
'''No Metadata Documentation available.
'''</summary>
<Serializable(),  _
 DataContractAttribute(IsReference:=true),  _
 EdmEntityTypeAttribute(NamespaceName:="MDSS_dbmdsModel", Name:="mdsq2ccd")>  _
Partial Public Class mdsq2ccd
    Inherits EntityObject
    
    '''<summary>
    '''Create a new mdsq2ccd object.
    '''</summary>
    '''<param name="col_nm">Initial value of the col_nm property.</param>
    '''<param name="col_nm_cd_nbr">Initial value of the col_nm_cd_nbr property.</param>
    '''<param name="col_nm_cd_char">Initial value of the col_nm_cd_char property.</param>
    '''<param name="cd_desc_seq_nbr">Initial value of the cd_desc_seq_nbr property.</param>
    '''<param name="cd_desc">Initial value of the cd_desc property.</param>
    '''<param name="lng_cd">Initial value of the lng_cd property.</param>
    '''<param name="last_chg_dt">Initial value of the last_chg_dt property.</param>
    '''<param name="last_chg_rsn_cd">Initial value of the last_chg_rsn_cd property.</param>
    Public Shared Function Createmdsq2ccd(ByVal col_nm As String, ByVal col_nm_cd_nbr As Short, ByVal col_nm_cd_char As String, ByVal cd_desc_seq_nbr As Short, ByVal cd_desc As String, ByVal lng_cd As String, ByVal last_chg_dt As Date, ByVal last_chg_rsn_cd As String) As mdsq2ccd
        ' Every property of this type is part of the entity key, so this sets the whole key.
        ' Two rows that differ in any column are different entities. Once the object is
        ' attached to a context, changing any of these properties throws, because key values
        ' cannot be modified.
        Dim mdsq2ccd As mdsq2ccd = New mdsq2ccd()
        mdsq2ccd.col_nm = col_nm
        mdsq2ccd.col_nm_cd_nbr = col_nm_cd_nbr
        mdsq2ccd.col_nm_cd_char = col_nm_cd_char
        mdsq2ccd.cd_desc_seq_nbr = cd_desc_seq_nbr
        mdsq2ccd.cd_desc = cd_desc
        mdsq2ccd.lng_cd = lng_cd
        mdsq2ccd.last_chg_dt = last_chg_dt
        mdsq2ccd.last_chg_rsn_cd = last_chg_rsn_cd
        Return mdsq2ccd
    End Function
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property col_nm() As String
        Get
            Return Me._col_nm
        End Get
        Set
            ' Visual Basic string comparison treats Nothing and an empty string as equal.
            ' Switching between them is not reported as a change and leaves the field as it
            ' was.
            If (Me._col_nm <> value) Then
                ' Must come before the assignment so the state manager can record the original
                ' value. Without this pair the new value is not saved.
                Me.ReportPropertyChanging("col_nm")
                ' false marks the column non-nullable, so a Nothing that reaches this call
                ' raises a ConstraintException.
                Me._col_nm = StructuralObject.SetValidValue(value, false)
                Me.ReportPropertyChanged("col_nm")
            End If
        End Set
    End Property
    Private _col_nm As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property col_nm_cd_nbr() As Short
        Get
            Return Me._col_nm_cd_nbr
        End Get
        Set
            If (Me._col_nm_cd_nbr <> value) Then
                Me.ReportPropertyChanging("col_nm_cd_nbr")
                ' A Short cannot be Nothing, so this passes the value through unchanged.
                Me._col_nm_cd_nbr = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("col_nm_cd_nbr")
            End If
        End Set
    End Property
    Private _col_nm_cd_nbr As Short
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property col_nm_cd_char() As String
        Get
            Return Me._col_nm_cd_char
        End Get
        Set
            If (Me._col_nm_cd_char <> value) Then
                Me.ReportPropertyChanging("col_nm_cd_char")
                Me._col_nm_cd_char = StructuralObject.SetValidValue(value, false)
                Me.ReportPropertyChanged("col_nm_cd_char")
            End If
        End Set
    End Property
    Private _col_nm_cd_char As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property cd_desc_seq_nbr() As Short
        Get
            Return Me._cd_desc_seq_nbr
        End Get
        Set
            If (Me._cd_desc_seq_nbr <> value) Then
                Me.ReportPropertyChanging("cd_desc_seq_nbr")
                Me._cd_desc_seq_nbr = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("cd_desc_seq_nbr")
            End If
        End Set
    End Property
    Private _cd_desc_seq_nbr As Short
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property cd_desc() As String
        Get
            Return Me._cd_desc
        End Get
        Set
            If (Me._cd_desc <> value) Then
                Me.ReportPropertyChanging("cd_desc")
                Me._cd_desc = StructuralObject.SetValidValue(value, false)
                Me.ReportPropertyChanged("cd_desc")
            End If
        End Set
    End Property
    Private _cd_desc As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property lng_cd() As String
        Get
            Return Me._lng_cd
        End Get
        Set
            If (Me._lng_cd <> value) Then
                Me.ReportPropertyChanging("lng_cd")
                Me._lng_cd = StructuralObject.SetValidValue(value, false)
                Me.ReportPropertyChanged("lng_cd")
            End If
        End Set
    End Property
    Private _lng_cd As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property last_chg_dt() As Date
        Get
            Return Me._last_chg_dt
        End Get
        Set
            ' DateTime equality compares ticks only. A value that differs just in Kind is
            ' neither reported nor stored.
            If (Me._last_chg_dt <> value) Then
                Me.ReportPropertyChanging("last_chg_dt")
                Me._last_chg_dt = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("last_chg_dt")
            End If
        End Set
    End Property
    Private _last_chg_dt As Date
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property last_chg_rsn_cd() As String
        Get
            Return Me._last_chg_rsn_cd
        End Get
        Set
            If (Me._last_chg_rsn_cd <> value) Then
                Me.ReportPropertyChanging("last_chg_rsn_cd")
                Me._last_chg_rsn_cd = StructuralObject.SetValidValue(value, false)
                Me.ReportPropertyChanged("last_chg_rsn_cd")
            End If
        End Set
    End Property
    Private _last_chg_rsn_cd As String
    
End Class
