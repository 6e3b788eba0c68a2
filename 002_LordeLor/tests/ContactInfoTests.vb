''' <summary>
''' Tests that ContactInfo's vCard export and import carry every string property and the photo size
''' through a round trip, and that a version 2.1 card written elsewhere is read into the right
''' fields. Fields turns each public String property into a name=value pair so one assertion
''' compares whole contacts.
''' </summary>
Public Class ContactInfoTests

    ''' <summary>
    ''' Found by reflection, so a new String property joins the round-trip check without editing the
    ''' test.
    ''' </summary>
    Private Shared Function Fields(ByVal ci As ContactInfo) As IEnumerable(Of String)
        Return GetType(ContactInfo).GetProperties().Where(Function(p) p.PropertyType Is GetType(String)).Select(Function(p) p.Name & "=" & CStr(p.GetValue(ci, Nothing)))
    End Function

    <Fact>
    Public Sub AContactExportedToVCardIsImportedBackWhole()
        Dim ci As New ContactInfo(7, "Ann Smith", "555-0100", "555-0101")
        ci.Title = "Dr." : ci.FirstName = "Ann" : ci.MiddleName = "B." : ci.LastName = "Smith" : ci.Suffix = "Jr."
        ci.Company = "Smith; Sons, Ltd." : ci.JobTitle = "Clerk"
        ci.EmailAddress1 = "ann@example.org" : ci.EmailAddress2 = "a.smith@example.org" : ci.EmailAddress3 = "as@example.net"
        ci.WebPage = "http://example.org/ann" : ci.MobilePhone = "555-0102" : ci.BusinessFax = "555-0103" : ci.OtherPhone = "555-0104"
        ' The note mixes a long line, CR LF, backslash, semicolon and comma, which vCard text must
        ' escape or fold.
        ci.Notes = "Met at the study group, where we read the whole of Romans together over a winter." & vbCrLf & "Back\slash; semi, comma"
        ci.HomeStreet = "1 Elm St, Apt 2" : ci.HomeCity = "Springfield" : ci.HomeState = "IL" : ci.HomePostal = "62701" : ci.HomeCountry = "USA"
        ci.BusinessStreet = "9 Oak Ave" : ci.BusinessCity = "Shelbyville" : ci.BusinessState = "IL" : ci.BusinessPostal = "62565" : ci.BusinessCountry = "USA"
        ' After import only the photo's size is compared, not its pixels.
        ci.Photo = New Bitmap(8, 6)

        Dim back As New ContactInfo
        back.vCardImport(ci.vCardExport)

        Assert.Equal(Fields(ci), Fields(back))
        Assert.Equal("Ann Smith", back.ToString)
        Assert.Equal(New Size(8, 6), back.Photo.Size)
    End Sub

    <Fact>
    Public Sub AVersion21CardFromElsewhereIsRead()
        ' In quoted-printable, =0D=0A stands for CR LF and the trailing = joins "he" to the next
        ' line's "re", giving "lines here".
        Dim card As String = "BEGIN:VCARD" & vbCrLf & "VERSION:2.1" & vbCrLf & "N:Jones;Bob" & vbCrLf & "FN:Robert Jones" & vbCrLf &
            "TEL;HOME;VOICE:555-0200" & vbCrLf & "EMAIL;PREF;INTERNET:bob@example.org" & vbCrLf &
            "NOTE;ENCODING=QUOTED-PRINTABLE:Two=0D=0Alines he=" & vbCrLf & "re" & vbCrLf & "END:VCARD" & vbCrLf

        Dim ci As New ContactInfo
        ci.vCardImport(card)

        ' FullName is expected as "Bob Jones", built from N, not from FN's "Robert Jones".
        Assert.Equal(New String() {"Bob Jones", "Bob", "Jones", "555-0200", "bob@example.org", "Two" & vbCrLf & "lines here"},
                     New String() {ci.FullName, ci.FirstName, ci.LastName, ci.HomePhone, ci.EmailAddress1, ci.Notes})
    End Sub

End Class
