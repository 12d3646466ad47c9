''' <summary>
''' Groups 36 string values in public fields, each filled positionally by the single constructor. No
''' value is parsed or checked: counts, dates and the Must-prefixed entries stay as whatever text
''' the caller passes, so conversion and validation fall to the code that reads them. Because every
''' field is public, values can also be replaced after construction.
''' </summary>
Public Class ClassDCFN
  Public ID As String
  Public File_Direction As String
  Public Seperator As String
  ''' <summary>
  ''' The FSec and CSec counts are text, so a caller doing arithmetic must convert them, and an
  ''' empty or non-numeric value fails only at that conversion.
  ''' </summary>
  Public FSec1_Count As String
  Public FSec2_Count As String
  Public FSec3_Count As String
  Public FSec4_Count As String
  Public FSec5_Count As String
  Public FSec6_Count As String
  Public FSec7_Count As String
  Public CSec1_Count As String
  Public CSec2_Count As String
  Public CSec3_Count As String
  Public CSec4_Count As String
  ''' <summary>
  ''' Compatibale, Seperator and the other spellings here are the actual member names callers bind
  ''' to, so renaming one breaks every reference to it.
  ''' </summary>
  Public Compatibale As String
  Public Office_Name As String
  Public Hiuv As String
  Public Word_Dir As String
  Public DocCount As String
  ''' <summary>
  ''' The Must fields and MustSavedDate are strings as well, so this class imposes no Boolean or
  ''' date format on them.
  ''' </summary>
  Public MustAuthor As String
  Public MustLawyer As String
  Public MustTyper As String
  Public MustDocType As String
  Public MustSubject As String
  Public MustSubsubject As String
  Public MustDeleteDate As String
  Public MustDescription As String
  Public MustOfficeName As String
  Public Simuchin As String
  Public MustSavedBy As String
  Public MustSavedDate As String
  Public New020_1 As String
  Public New020_2 As String
  Public New020_3 As String
  Public Mehiron_B_M As String
  Public AutoSimuchin As String


  ''' <summary>
  ''' Arguments map one-to-one onto the fields in declaration order; with 36 parameters of the same
  ''' type, the compiler cannot catch two swapped arguments, so a new field needs the same position
  ''' in the field list, the parameter list and the assignments.
  ''' </summary>
  Sub New(ByVal _ID As String, ByVal _File_Direction As String, ByVal _Seperator As String, ByVal _FSec1_Count As String, ByVal _FSec2_Count As String, _
 ByVal _FSec3_Count As String, ByVal _FSec4_Count As String, ByVal _FSec5_Count As String, ByVal _FSec6_Count As String, ByVal _FSec7_Count As String, _
 ByVal _CSec1_Count As String, ByVal _CSec2_Count As String, ByVal _CSec3_Count As String, ByVal _CSec4_Count As String, ByVal _Compatibale As String, _
 ByVal _Office_Name As String, ByVal _Hiuv As String, ByVal _Word_Dir As String, ByVal _DocCount As String, ByVal _MustAuthor As String, ByVal _MustLawyer As String, _
 ByVal _MustTyper As String, ByVal _MustDocType As String, ByVal _MustSubject As String, ByVal _MustSubsubject As String, _
  ByVal _MustDeleteDate As String, ByVal _MustDescription As String, ByVal _MustOfficeName As String, ByVal _Simuchin As String, ByVal _MustSavedBy As String, _
 ByVal _MustSavedDate As String, ByVal _New020_1 As String, ByVal _New020_2 As String, ByVal _New020_3 As String, ByVal _Mehiron_B_M As String, _
            ByVal _AutoSimuchin As String)
    ID = _ID
    File_Direction = _File_Direction
    Seperator = _Seperator
    FSec1_Count = _FSec1_Count
    FSec2_Count = _FSec2_Count
    FSec3_Count = _FSec3_Count
    FSec4_Count = _FSec4_Count
    FSec5_Count = _FSec5_Count
    FSec6_Count = _FSec6_Count
    FSec7_Count = _FSec7_Count

    CSec1_Count = _CSec1_Count
    CSec2_Count = _CSec2_Count
    CSec3_Count = _CSec3_Count
    CSec4_Count = _CSec4_Count

    Compatibale = _Compatibale
    Office_Name = _Office_Name
    Hiuv = _Hiuv
    Word_Dir = _Word_Dir
    DocCount = _DocCount

    MustAuthor = _MustAuthor
    MustLawyer = _MustLawyer
    MustTyper = _MustTyper
    MustDocType = _MustDocType
    MustSubject = _MustSubject
    MustSubsubject = _MustSubsubject
    MustDeleteDate = _MustDeleteDate
    MustDescription = _MustDescription
    MustOfficeName = _MustOfficeName
    Simuchin = _Simuchin

    MustSavedBy = _MustSavedBy
    MustSavedDate = _MustSavedDate

    New020_1 = _New020_1
    New020_2 = _New020_2
    New020_3 = _New020_3
    Mehiron_B_M = _Mehiron_B_M
    AutoSimuchin = _AutoSimuchin

  End Sub
End Class
