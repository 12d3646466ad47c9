''' <summary>
''' Keeps five strings from the constructor; v3 to v5 return their fields unchanged, and v1 and v2
''' join val1 and val2 with a space, in opposite orders.
''' </summary>
Public Class ArrayRec5
  Public val1 As String
  Public val2 As String
  Public val3 As String
  Public val4 As String
  Public val5 As String
  Sub New(ByVal strVal1 As String, ByVal strVal2 As String, ByVal strVal3 As String, ByVal strVal4 As String, ByVal strVal5 As String)

    val1 = strVal1
    val2 = strVal2
    val3 = strVal3
    val4 = strVal4
    val5 = strVal5

  End Sub
  ''' <summary>
  ''' Recomputed on each read, so later writes to the public fields show up here; val1 "A" and val2
  ''' "B" give "A B" from v1 and "B A" from v2.
  ''' </summary>
  Public ReadOnly Property v1() As String
    Get
      Return (val1 + " " + val2)
    End Get
  End Property
  Public ReadOnly Property v2() As String
    Get
      Return (val2 + " " + val1)
    End Get
  End Property
  Public ReadOnly Property v3() As String
    Get
      Return val3
    End Get
  End Property
  Public ReadOnly Property v4() As String
    Get
      Return val4
    End Get
  End Property
  Public ReadOnly Property v5() As String
    Get
      Return val5
    End Get
  End Property

End Class
