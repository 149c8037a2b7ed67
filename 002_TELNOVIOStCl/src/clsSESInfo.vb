Imports System


''' <summary>
''' Class to hold Info about the library
''' </summary>
''' <remarks></remarks>
Public Class clsSESInfo

  ''' <summary>
  ''' 'Release; #.#.##.#' pulled from AssemblyInfo.vb
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  ReadOnly Property Revision() As String
    Get
      ' The four parts are Major, Minor, Build and Revision, as set in AssemblyInfo.vb.
      Return "Version; " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision
    End Get
  End Property

  ''' <summary>
  ''' The author
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  ReadOnly Property Author() As String
    Get
      Return "Jordan Reeves"
    End Get
  End Property

End Class
