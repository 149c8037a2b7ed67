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
      ' The last two parts split the Revision number into its high and low 16 bits, so Build is
      ' never shown. For example, Revision 65538 ends the text with ".1.2".
      Return "Version; " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.MajorRevision & "." & My.Application.Info.Version.MinorRevision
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
