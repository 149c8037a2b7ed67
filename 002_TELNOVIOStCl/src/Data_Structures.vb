' Holds plain record shapes used to pass rows of order and chart figures around: one value-type
' record with assembly-only fields, and two property-backed classes that carry a key, a
' description and a returned quantity, the second adding a record count and a cost. Nothing here
' validates or computes anything. Every member starts at zero or an empty string until a caller
' fills it.
Option Explicit On
Imports System.Data.SqlClient

''' <summary>
''' Being a Structure, it is copied on assignment or when passed ByVal, so changing a field on the
''' copy leaves the original untouched; the fields are Friend, so code outside this assembly sees
''' the type but none of its data.
''' </summary>
Public Structure scDEMSUP
    Friend PartNum As String
    Friend OrderNum As String
    Friend PromiseDate As Date
    Friend OrderQty1 As Double
    Friend OrderQty2 As Double
    Friend CommentData As String
End Structure

Public Class scChartData
    Private _KeyData As Integer = 0
    Private _DescriptData As String = ""
    Private _QtyReturned As Double = 0.0

    Public Property KeyData As Integer
        Get
            Return _KeyData
        End Get
        Set(value As Integer)
            _KeyData = value
        End Set
    End Property

    Public Property DescriptData As String
        Get
            Return _DescriptData
        End Get
        Set(value As String)
            _DescriptData = value
        End Set
    End Property

    Public Property QtyReturned As Double
        Get
            Return _QtyReturned
        End Get
        Set(value As Double)
            _QtyReturned = value
        End Set
    End Property
End Class

Public Class scExcelChartData
    Private _KeyData As Integer = 0
    Private _DescriptData As String = ""
    Private _QtyReturned As Double = 0.0
    Private _RecordQty As Integer = 0
    Private _CostData As Double = 0.0


    Public Property KeyData As Integer
        Get
            Return _KeyData
        End Get
        Set(value As Integer)
            _KeyData = value
        End Set
    End Property

    Public Property DescriptData As String
        Get
            Return _DescriptData
        End Get
        Set(value As String)
            _DescriptData = value
        End Set
    End Property

    Public Property QtyReturned As Double
        Get
            Return _QtyReturned
        End Get
        Set(value As Double)
            _QtyReturned = value
        End Set
    End Property

    Public Property RecordQty As Integer
        Get
            Return _RecordQty
        End Get
        Set(value As Integer)
            _RecordQty = value
        End Set
    End Property

    Public Property CostData As Double
        Get
            Return _CostData
        End Get
        Set(value As Double)
            _CostData = value
        End Set
    End Property
End Class
