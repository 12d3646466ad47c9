''' <summary>The rules that filing rests on: folder names and the reference (Simuchin) by mode.</summary>
Public Class RuleTests

    <Fact>
    Public Sub FolderNamesMapHebrewLettersAndBackslashes()
        OnUi(Sub()
                 Dim office As New TestOffice
                 Dim data As New MelleDex.JalreraDocData With {.oai = office.Addin}
                 ' With an empty second argument Hebrew letters map to Latin letters and a
                 ' backslash becomes "__"; with "1" it becomes a single "_". Digits pass
                 ' unchanged.
                 Assert.Equal("tc_d", data.F_LocationStr("אב\ג", ""))
                 Assert.Equal("C__abc", data.F_LocationStr("C\abc", ""))
                 Assert.Equal("C_abc", data.F_LocationStr("C\abc", "1"))
                 Assert.Equal("9999999999999999", data.F_LocationStr("9999999999999999", ""))
                 ' With sulam "1", f_get_mehisa maps "C\מס" to "C_nx" and leaves an empty name
                 ' empty.
                 office.Addin.sulam = "1"
                 Assert.Equal("C_nx", data.f_get_mehisa("C\מס"))
                 Assert.Equal("", data.f_get_mehisa(""))
                 ' Only the first 12 characters are converted, with a message.
                 Using d As New Dialogs
                     ' Of thirteen identical letters only the first 12 are converted; the
                     ' thirteenth stays, and a conversion error message is shown.
                     Assert.Equal("ttttttttttttא", data.F_LocationStr("אאאאאאאאאאאאא", ""))
                     Assert.Equal({"תקלה בהמרת שם מחיצה"}, d.Seen)
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub TheReferenceFollowsTheOfficesMode()
        OnUi(Sub()
                 Dim office As New TestOffice
                 Dim references As New List(Of String)
                 For Each mode As String In {"1", "4", "6", "7"}
                     ' Each mode is written to DCFN, Setdcfn2 is called and one mail is filed. The
                     ' office-wide counter climbs through 101 to 104.
                     office.Exec("UPDATE DCFN SET Simuchin=?", mode)
                     office.Addin.Setdcfn2()
                     Dim data As New MelleDex.JalreraDocData With {.oai = office.Addin, .mailItemDD = office.SelectMail("m", "s"), .itemType = 1}
                     data.SaveFileInJalrera("100", "100-1", "msg", "מכתב", "", "", "d", "t", "דנה", 0, "03/11/2026")
                     ' Numbers climb, so the highest Doc_No is the row just filed.
                     references.Add(CStr(office.Rows("SELECT Simuchin FROM TLB035_Word_doc ORDER BY Doc_No DESC").First()("Simuchin")))
                 Next
                 ' Mode 1 gives "\101", mode 4 the file suffix and number "1\102", mode 6
                 ' customer, suffix and number, and mode 7 the bare number.
                 Assert.Equal({"\101", "1\102", "100\1\103", "104"}, references)
             End Sub)
    End Sub

End Class
