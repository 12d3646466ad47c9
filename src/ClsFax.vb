''' <summary>
''' Holds eleven text values for one document, each reached through a set/get method pair that
''' assigns or returns its field with no checking.
''' </summary>
Public Class ClsFax
  ''' <summary>
  ''' One As clause types every name in this list as String; each stays Nothing until its setter
  ''' runs or it is assigned directly, since the fields are public.
  ''' </summary>
  Public simuchin, custname, filename, description, kaldan, employee, doctype, sender, location, docNo, extention As String

  ''' <summary>
  ''' Sets nothing, so a fresh instance returns Nothing from every getter.
  ''' </summary>
  Public Sub New()

  End Sub
  Public Sub setsimuchin(s As String)
    simuchin = s
  End Sub
  Public Sub setlocation(s As String)
    location = s
  End Sub

  Public Sub setcustname(s As String)
    custname = s
  End Sub

  Public Sub setfilename(s As String)
    filename = s
  End Sub

  Public Sub setdescription(s As String)
    description = s
  End Sub

  Public Sub setkaldan(s As String)
    kaldan = s
  End Sub

  Public Sub setemployee(s As String)
    employee = s
  End Sub

  Public Sub setdoctype(s As String)
    doctype = s
  End Sub

  Public Sub setsender(s As String)
    sender = s
  End Sub

  ''' <summary>
  ''' The setter is named setsDocNo while its getter is getDocNo; both work on the docNo field.
  ''' </summary>
  Public Sub setsDocNo(s As String)
    docNo = s
  End Sub

  Public Sub setextention(s As String)
    extention = s
  End Sub

  Public Function getsimuchin() As String
    Return simuchin
  End Function

  Public Function getlocation() As String
    Return location
  End Function

  Public Function getcustname() As String
    Return custname
  End Function

  Public Function getfilename() As String
    Return filename
  End Function

  Public Function getdescription() As String
    Return description
  End Function

  Public Function getkaldan() As String
    Return kaldan
  End Function

  Public Function getemployee() As String
    Return employee
  End Function

  Public Function getdoctype() As String
    Return doctype
  End Function

  Public Function getsender() As String
    Return sender
  End Function

  Public Function getDocNo() As String
    Return docNo
  End Function

  Public Function getextention() As String
    Return extention
  End Function
End Class
