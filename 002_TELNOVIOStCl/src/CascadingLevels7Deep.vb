' Packs an eight-level hierarchy into one 64-bit Long, one byte per level, with level 0 in the
' most significant byte. Each level is also kept as its own entry in an ArrayList, alongside a
' matching scLevels object that carries its abbreviation and name. Writes through CCLevelValue or
' Level0–Level7 update the list and the packed value together, while the scLevel setters,
' StepUp1Level and the CompositeOfLevels setter each change only part of this state. Reading
' CompositeOfLevels rebuilds the packed value from the list, so read it after those partial
' updates and before SearchUpperLimit. The chain strings and ToString walk the scLevels objects
' from level 0 down and stop at the first whose LevelValue is zero.
Imports SE0085.scLevels

''' <summary>
''' Level n sits in the byte shifted left by (7 - n) * 8 bits. Packed values therefore compare
''' numerically in level order, provided level 0 stays below 128 and the sign bit stays clear.
''' </summary>
Public Class CascadingLevels7Deep ' Community cascading levels class. -- 07.15 Confirmed.

    ' This level stack is set up to hold up to eight levels; however, more can be added
    ' by bumping the initial values and adding an listing/units for any extra levels added.

    ' Within an ArrayList
    Private _CompositeOfLevels As Long

    ''' <summary>
    ''' Always eight boxed Long entries, indexed by level and filled by InitCCL7D; every fixed index
    ''' below relies on that count.
    ''' </summary>
    Private _Levels As New ArrayList  ' As Integer array load the levels into the array 
    'List and store them as integers

    Private _scLevels As New ArrayList ' as scLevel holds -- the extra info needed

    ' alternative to _levels
    Private _stCCLChain As String
    Private _stCCLNameChain As String

    Private _SearchUpper As Long

    ' if the number of levels is expanded, these values must be expanded
    Dim _MaskValues(7) As Long      ' used to test components
    ''' <summary>
    ''' Per its comments, _MaskLevelsValues(n) keeps the bytes of levels 0 to n-1 with the top bit
    ''' cleared; entry 0 keeps nothing.
    ''' </summary>
    Dim _MaskLevelsValues(7) As Long  ' used to test for value.


#Region "Routines start the Cascading Community Levels Stack Down the Lists"

    Public Sub New()
        Call InitCCL7D()
    End Sub


    ''' <summary>
    ''' Both lists are cleared first, so calling this again resets to eight zero levels instead of
    ''' growing past eight entries.
    ''' </summary>
    Sub InitCCL7D()
        _CompositeOfLevels = 0

        Dim ctr As Integer
        Dim ll As Long = 0
        Dim xc As New ArrayList
        Dim newscLevel As scLevels
        _Levels.Clear()
        _scLevels.Clear()

        ' The bound of 7 must match the mask arrays and every hard-coded index 0–7 in the class.
        For ctr = 0 To 7
            _Levels.Add(ll)
            newscLevel = New scLevels
            _scLevels.Add(newscLevel)
        Next

        _stCCLChain = "?" 'start with a clean slate
        _stCCLNameChain = "?"

        ' Entry 0 is written in decimal but equals 2^56 - 1. The others use the & suffix so each
        ' hex literal is taken as a Long bit pattern; with the top bit set they are negative
        ' numbers.
        _MaskValues(0) = 72057594037927935 '&H 00FF_FFFF_FFFF_FFFF
        _MaskValues(1) = &HFF00FFFFFFFFFFFF& ' &H FF00_FFFF_FFFF_FFFF
        _MaskValues(2) = &HFFFF00FFFFFFFFFF& ' &H FFFF_00FF_FFFF_FFFF
        _MaskValues(3) = &HFFFFFF00FFFFFFFF& ' &H FFFF_FF00_FFFF_FFFF
        _MaskValues(4) = &HFFFFFFFF00FFFFFF& ' &H FFFF_FFFF_00FF_FFFF
        _MaskValues(5) = &HFFFFFFFFFF00FFFF& ' &H FFFF_FFFF_FF00_FFFF
        _MaskValues(6) = &HFFFFFFFFFFFF00FF& ' FFFF_FFFF_FFFF_00FF
        _MaskValues(7) = &HFFFFFFFFFFFFFF00& ' FFFF_FFFF_FFFF_FF00

        ' For example, entry 3 (7FFF_FF00_0000_0000) keeps levels 0, 1 and 2 and zeroes levels 3
        ' to 7.
        _MaskLevelsValues(0) = 0
        _MaskLevelsValues(1) = 9151314442816847872 ' &H 7F00_0000_0000_0000
        _MaskLevelsValues(2) = 9223090561878065152 '7FFF_0000_0000_0000
        _MaskLevelsValues(3) = 9223370937343148032 ' 7FFF_FF00_0000_0000
        _MaskLevelsValues(4) = 9223372032559808512 ' 7FFF_FFFF_0000_0000
        _MaskLevelsValues(5) = 9223372036837998592 ' 7FFF_FFFF_FF00_0000
        _MaskLevelsValues(6) = 9223372036854710272 ' 7FFF_FFFF_FFFF_0000
        _MaskLevelsValues(7) = 9223372036854775552 ' 7FFF_FFFF_FFFF_FF00

    End Sub


#End Region

#Region "Imbed the Community Cascading Levels Into a Long"

    ''' <summary>
    ''' The getter rebuilds the packed value by passing each list entry through the CCLevelValue
    ''' setter. This picks up changes made only to _Levels by StepUp1Level or the scLevel setters.
    ''' </summary>
    Public Property CompositeOfLevels() As Long
        Get
            Dim ctr1 As Integer

            ' Each pass clears one byte and ORs in the stored value. For levels 3,5,0,…,0 the
            ' result is &H0305_0000_0000_0000; an entry outside 0–255 is skipped, and its old byte
            ' stays.
            For ctr1 = 0 To _Levels.Count - 1
                Me.CCLevelValue(ctr1) = _Levels(ctr1)
            Next

            Return _CompositeOfLevels
        End Get

        Set(ByVal value As Long)
            ' The setter stores the value as given and then splits it into eight levels. It leaves
            ' _scLevels untouched, so the chain strings and ToString do not follow it.
            _CompositeOfLevels = value
            ' Level 0 uses &H7F, so the sign bit is dropped. For example, &H0102_0304_0000_0000
            ' gives levels 1,2,3,4,0,0,0,0.
            _Levels.Item(0) = (value And &H7F00000000000000&) >> 56
            _Levels.Item(1) = (value And &HFF000000000000&) >> 48
            _Levels.Item(2) = (value And &HFF0000000000&) >> 40
            _Levels.Item(3) = (value And &HFF00000000&) >> 32
            _Levels.Item(4) = (value And &HFF000000&) >> 24
            _Levels.Item(5) = (value And &HFF0000&) >> 16
            _Levels.Item(6) = (value And &HFF00&) >> 8
            _Levels.Item(7) = (value And &HFF&) >> 0
        End Set
    End Property

#End Region

#Region "Increment/Decrement the highest cascading community level and zero out lower levels"

    ''' <summary>
    ''' Zeroes only the deepest level that is nonzero; level 0 is never cleared. Only _Levels
    ''' changes, and the packed value catches up on the next CompositeOfLevels read.
    ''' </summary>
    Public Sub StepUp1Level()
        Dim A As Integer

        ' Scanning runs from level 7 upward. For levels 3,5,2,0,… it finds level 2 first, and the
        ' result is 3,5,0,….
        For A = 7 To 1 Step -1
            If _Levels(A) > 0 Then
                _Levels(A) = 0
                Exit For
            End If
        Next

    End Sub

#End Region

#Region "Community Cascading Levels -- across 8 levels"

    ''' <summary>
    ''' This is the class's default property, so obj(n) reads or writes level n. A level above 7
    ''' reads as 0 and ignores writes. A negative level reaches the ArrayList and throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Default Public Property CCLevelValue(Level As Long) As Long
        Get
            If Level > 7 Then
                Return 0
            Else
                Return _Levels(Level)
            End If
        End Get

        Set(value As Long)
            Dim L1 As Long

            If Level > 7 Then
                Exit Property
            Else

                ' A value outside 0–255 is ignored silently; neither the list nor the packed value
                ' changes.
                If (0 <= value) And (value < 256) Then
                    _Levels(Level) = value ' this portion has been Confirmed
                    ' The byte is cleared first so leftover bits of the old value cannot survive
                    ' the OR.
                    _CompositeOfLevels = _CompositeOfLevels And _MaskValues(Level)

                    ' For example, level 2 with value 5 shifts by 40: 5 << 40 =
                    ' &H0000_0500_0000_0000 is ORed into the cleared slot.
                    L1 = (value << ((7 - Level) * 8))
                    _CompositeOfLevels = _CompositeOfLevels Or L1
                End If

            End If
        End Set
    End Property

    ''' <summary>
    ''' Level0 through Level7 repeat the CCLevelValue setter for one fixed level, shifting by 56,
    ''' 48, … down to 0 bits, with the same 0–255 check.
    ''' </summary>
    Public Property Level0() As Long
        Get
            Return _Levels(0)
        End Get

        Set(value As Long)
            Dim L1 As Long
            ' Values of 128 and above here set the Long's sign bit, making the packed value
            ' negative.
            If ((0 <= value) And (value < 256)) Then
                _Levels(0) = value
                _CompositeOfLevels = (_CompositeOfLevels And _MaskValues(0))
                L1 = value << 56
                _CompositeOfLevels = _CompositeOfLevels Or L1
            End If
        End Set

    End Property

    Public Property Level1() As Long
        Get
            Return _Levels(1)
        End Get

        Set(value As Long)
            Dim L1 As Long
            If ((0 <= value) And (value < 256)) Then
                _Levels(1) = value
                _CompositeOfLevels = (_CompositeOfLevels And _MaskValues(1))
                L1 = value << 48
                _CompositeOfLevels = _CompositeOfLevels Or L1
            End If
        End Set
    End Property

    Public Property Level2() As Long
        Get
            Return _Levels(2)
        End Get

        Set(value As Long)
            Dim L1 As Long
            If ((0 <= value) And (value < 256)) Then
                _Levels(2) = value
                _CompositeOfLevels = (_CompositeOfLevels And _MaskValues(2))
                L1 = value << 40
                _CompositeOfLevels = _CompositeOfLevels Or L1
            End If
        End Set

    End Property

    Public Property Level3() As Long
        Get
            Return _Levels(3)
        End Get

        Set(value As Long)
            Dim L1 As Long
            If ((0 <= value) And (value < 256)) Then
                _Levels(3) = value
                _CompositeOfLevels = (_CompositeOfLevels And _MaskValues(3))
                L1 = value << 32
                _CompositeOfLevels = _CompositeOfLevels Or L1
            End If
        End Set
    End Property

    Public Property Level4() As Long
        Get
            Return _Levels(4)
        End Get

        Set(value As Long)
            Dim L1 As Long
            If ((0 <= value) And (value < 256)) Then
                _Levels(4) = value
                _CompositeOfLevels = (_CompositeOfLevels And _MaskValues(4))
                L1 = value << 24
                _CompositeOfLevels = _CompositeOfLevels Or L1
            End If
        End Set

    End Property

    Public Property Level5() As Long
        Get
            Return _Levels(5)
        End Get

        Set(value As Long)
            Dim L1 As Long
            If ((0 <= value) And (value < 256)) Then
                _Levels(5) = value
                _CompositeOfLevels = (_CompositeOfLevels And _MaskValues(5))
                L1 = value << 16
                _CompositeOfLevels = _CompositeOfLevels Or L1
            End If
        End Set

    End Property

    Public Property Level6() As Long
        Get
            Return _Levels(6)
        End Get

        Set(value As Long)
            Dim L1 As Long
            If ((0 <= value) And (value < 256)) Then
                _Levels(6) = value
                _CompositeOfLevels = (_CompositeOfLevels And _MaskValues(6))
                L1 = value << 8
                _CompositeOfLevels = _CompositeOfLevels Or L1
            End If
        End Set
    End Property

    Public Property Level7() As Long
        Get
            Return _Levels(7)
        End Get

        Set(value As Long)
            Dim L1 As Long
            If ((0 <= value) And (value < 256)) Then
                _Levels(7) = value
                _CompositeOfLevels = (_CompositeOfLevels And _MaskValues(7))
                L1 = value << 0
                _CompositeOfLevels = _CompositeOfLevels Or L1
            End If
        End Set
    End Property

#End Region

#Region "stCCL -- The key communities names, list and descriptions for stCCL Community Cascading Levels."
    ''' <summary>
    ''' There is no range check, so indexes outside 0–7 throw from the ArrayList. The setter copies
    ''' value.LevelValue into _Levels but leaves the packed value stale until CompositeOfLevels is
    ''' read.
    ''' </summary>
    Public Property stCCLLevels(Level As Long) As scLevels
        Get
            Return _scLevels(Level)
        End Get

        Set(value As scLevels)
            _scLevels(Level) = value
            ' A Nothing value would fail here on the LevelValue access, after the object had
            ' already been stored.
            _Levels(Level) = value.LevelValue
        End Set
    End Property

    ''' <summary>
    ''' scLevel0 through scLevel7 are fixed-index forms of stCCLLevels and keep the list and
    ''' _scLevels in step in the same way.
    ''' </summary>
    Public Property scLevel0() As scLevels
        Get
            Return _scLevels(0)

        End Get

        Set(value As scLevels)
            _scLevels(0) = value
            _Levels(0) = value.LevelValue
        End Set
    End Property

    Public Property scLevel1() As scLevels
        Get
            Return _scLevels(1)

        End Get

        Set(value As scLevels)
            _scLevels(1) = value
            _Levels(1) = value.LevelValue
        End Set
    End Property

    Public Property scLevel2() As scLevels
        Get
            Return _scLevels(2)

        End Get

        Set(value As scLevels)
            _scLevels(2) = value
            _Levels(2) = value.LevelValue
        End Set
    End Property

    Public Property scLevel3() As scLevels
        Get
            Return _scLevels(3)

        End Get

        Set(value As scLevels)
            _scLevels(3) = value
            _Levels(3) = value.LevelValue
        End Set
    End Property

    Public Property scLevel4() As scLevels
        Get
            Return _scLevels(4)

        End Get

        Set(value As scLevels)
            _scLevels(4) = value
            _Levels(4) = value.LevelValue
        End Set
    End Property

    Public Property scLevel5() As scLevels
        Get
            Return _scLevels(5)

        End Get

        Set(value As scLevels)
            _scLevels(5) = value
            _Levels(5) = value.LevelValue
        End Set
    End Property

    Public Property scLevel6() As scLevels
        Get
            Return _scLevels(6)

        End Get

        Set(value As scLevels)
            _scLevels(6) = value
            _Levels(6) = value.LevelValue
        End Set
    End Property

    Public Property scLevel7() As scLevels
        Get
            Return _scLevels(7)

        End Get

        Set(value As scLevels)
            _scLevels(7) = value
            _Levels(7) = value.LevelValue
        End Set
    End Property

    ''' <summary>
    ''' Builds "-&gt;" followed by each abbreviation from level 0 down, stopping at the first
    ''' scLevels whose LevelValue is 0. If level 0's value is 0, it returns "?".
    ''' </summary>
    Public ReadOnly Property CCLChain() As String
        Get
            Dim cclStr As String = "?"

            Dim test1 As Boolean

            ' For example, with values 4,7,0,… and abbreviations AB and CD, the result is
            ' "->AB->CD". Deeper levels are not read once a zero appears.
            test1 = (_scLevels(0).LevelValue > 0)
            If test1 Then
                cclStr = "->" & _scLevels(0).LevelAbbrv
                test1 = (_scLevels(1).LevelValue > 0)
                If test1 Then
                    cclStr = cclStr + ("->" & _scLevels(1).LevelAbbrv)
                    test1 = (_scLevels(2).LevelValue > 0)
                    If test1 Then
                        cclStr = cclStr + ("->" & _scLevels(2).LevelAbbrv)
                        test1 = (_scLevels(3).LevelValue > 0)
                        If test1 Then
                            cclStr = cclStr + ("->" & _scLevels(3).LevelAbbrv)
                            test1 = (_scLevels(4).LevelValue > 0)
                            If test1 Then
                                cclStr = cclStr + ("->" & _scLevels(4).LevelAbbrv)
                                test1 = (_scLevels(5).LevelValue > 0)
                                If test1 Then
                                    cclStr = cclStr + ("->" & _scLevels(5).LevelAbbrv)
                                    test1 = (_scLevels(6).LevelValue > 0)
                                    If test1 Then
                                        cclStr = cclStr + ("->" & _scLevels(6).LevelAbbrv)
                                        test1 = (_scLevels(7).LevelValue > 0)
                                        If test1 Then cclStr = cclStr + ("->" & _scLevels(7).LevelAbbrv)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            Return cclStr

        End Get

    End Property

    ''' <summary>
    ''' Works like CCLChain but joins LevelName instead of LevelAbbrv, with the same "?" result when
    ''' level 0 is empty.
    ''' </summary>
    Public ReadOnly Property CCLNameChain() As String
        Get
            Dim cclStr As String = "?"

            Dim test1 As Boolean

            test1 = (_scLevels(0).LevelValue > 0)
            If test1 Then
                cclStr = "->" & _scLevels(0).LevelName
                test1 = (_scLevels(1).LevelValue > 0)
                If test1 Then
                    cclStr = cclStr + ("->" & _scLevels(1).LevelName)
                    test1 = (_scLevels(2).LevelValue > 0)
                    If test1 Then
                        cclStr = cclStr + ("->" & _scLevels(2).LevelName)
                        test1 = (_scLevels(3).LevelValue > 0)
                        If test1 Then
                            cclStr = cclStr + ("->" & _scLevels(3).LevelName)
                            test1 = (_scLevels(4).LevelValue > 0)
                            If test1 Then
                                cclStr = cclStr + ("->" & _scLevels(4).LevelName)
                                test1 = (_scLevels(5).LevelValue > 0)
                                If test1 Then
                                    cclStr = cclStr + ("->" & _scLevels(5).LevelName)
                                    test1 = (_scLevels(6).LevelValue > 0)
                                    If test1 Then
                                        cclStr = cclStr + ("->" & _scLevels(6).LevelName)
                                        test1 = (_scLevels(7).LevelValue > 0)
                                        If test1 Then cclStr = cclStr + ("->" & _scLevels(7).LevelName)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            Return cclStr

        End Get

    End Property

    ''' <summary>
    ''' Returns the largest packed value sharing the current prefix: every byte below the deepest
    ''' nonzero level is filled with &amp;HFF. This gives an inclusive upper bound for a range
    ''' search over packed values.
    ''' </summary>
    Public ReadOnly Property SearchUpperLimit() As Long
        Get
            ' Each constant is 256^k; subtracting 1 turns it into a run of k &HFF bytes at the low
            ' end.
            Dim Mask0 As Long = 256
            Dim Mask1 As Long = 65536
            Dim Mask2 As Long = 16777216
            Dim Mask3 As Long = 4294967296
            Dim Mask4 As Long = 1099511627776
            Dim Mask5 As Long = 281474976710656
            Dim Mask6 As Long = 72057594037927936

            Mask0 = Mask0 - 1 '&HFF
            Mask1 = Mask1 - 1 ' &HFFFF
            Mask2 = Mask2 - 1 ' &HFFFF_FF
            Mask3 = Mask3 - 1 ' &HFFFF_FFFF
            Mask4 = Mask4 - 1  '&HFFFF_FFFF_FF
            Mask5 = Mask5 - 1  '&HFFFF_FFFF_FFFF
            Mask6 = Mask6 - 1 '&HFFFF_FFFF_FFFF_FF

            ' It reads the stored _CompositeOfLevels, not the property. For levels 3,5,0,… the
            ' deepest nonzero level is 1, giving &H0305_0000_0000_0000 Or &HFFFF_FFFF_FFFF =
            ' &H0305_FFFF_FFFF_FFFF.
            If (_Levels(7) > 0) Then
                ' When level 7 is set, no lower bytes remain to fill, so the bound equals the
                ' value itself.
                Return _CompositeOfLevels
            ElseIf (_Levels(6) > 0) Then
                Return _CompositeOfLevels Or Mask0
            ElseIf (_Levels(5) > 0) Then
                Return _CompositeOfLevels Or Mask1
            ElseIf (_Levels(4) > 0) Then
                Return _CompositeOfLevels Or Mask2
            ElseIf (_Levels(3) > 0) Then
                Return _CompositeOfLevels Or Mask3
            ElseIf (_Levels(2) > 0) Then
                Return _CompositeOfLevels Or Mask4
            ElseIf (_Levels(1) > 0) Then
                Return _CompositeOfLevels Or Mask5
            ElseIf (_Levels(0) > 0) Then
                Return _CompositeOfLevels Or Mask6
            Else
                ' With every level zero, there is no prefix and the bound is 0.
                Return 0
            End If

        End Get
    End Property

    ''' <summary>
    ''' Same walk as CCLChain, but each abbreviation is followed by " --&gt; " and the result is an
    ''' empty string when level 0 is empty.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim asStr As String = ""
        Dim b As Boolean

        b = (_scLevels(0).LevelValue > 0)
        If b Then
            asStr = asStr + (_scLevels(0).LevelAbbrv & " --> ")
            b = (_scLevels(1).LevelValue > 0)
            If b Then
                asStr = asStr + (_scLevels(1).LevelAbbrv & " --> ")
                b = (_scLevels(2).LevelValue > 0)

                If b Then
                    asStr = asStr + (_scLevels(2).LevelAbbrv & " --> ")
                    b = (_scLevels(3).LevelValue > 0)
                    If b Then
                        asStr = asStr + (_scLevels(3).LevelAbbrv & " --> ")
                        b = (_scLevels(4).LevelValue > 0)

                        If b Then
                            asStr = asStr + (_scLevels(4).LevelAbbrv & " --> ")
                            b = (_scLevels(5).LevelValue > 0)
                            If b Then
                                asStr = asStr + (_scLevels(5).LevelAbbrv & " --> ")
                                b = (_scLevels(6).LevelValue > 0)

                                If b Then
                                    asStr = asStr + (_scLevels(6).LevelAbbrv & " --> ")
                                    b = (_scLevels(7).LevelValue > 0)
                                    If b Then asStr = asStr + (_scLevels(7).LevelAbbrv & " --> ")
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' For example, with values 4,7,0,… and abbreviations AB and CD, this returns "AB --> CD
        ' --> ", trailing arrow included.
        Return asStr

    End Function

#End Region

End Class
