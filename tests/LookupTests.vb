' Job 5: the name look-up behind the Store and Outlet boxes.
Public Class LookupTests

    <Fact>
    Public Sub Lookup_ListsTheHospitalsStoresOrOutletsWhoseNameHoldsTheWord()
        ' The second hospital gets no places, so it can only yield an empty list.
        Dim mhCode As String = Db.Hospital("Lookup"), otherHospital As String = Db.Hospital("Lookup")
        Dim store As String = Db.NewCode("S"), outlet As String = Db.NewCode("O")
        Db.Store(store, mhCode, #1/1/2025#)
        Db.Outlet(outlet, mhCode, #1/1/2025#)
        Dim client As New AppClient(Db.NewCode("U"), mhCode)
        Dim lookup = Function(reqType As String, word As String, hospital As String) client.GetText(
            "/PharmacyStore/PharmacyStoreAjaxRequest.aspx?ReqType=" & reqType & "&Word=" & word & "&MhCode=" & hospital & "&term=" & word)
        ' The exact match proves a single row, found from a lower-cased part of the code, which
        ' needs ILIKE with % on both sides. The keys appear in the order label, value, data.
        Assert.Equal("[{""label"":""Store " & store & " (" & store & ")"",""value"":""" & store & "^Store " & store & """,""data"":""" & store & "^Store " & store & """}]",
                     lookup("ST_GetStoresList", store.Substring(2).ToLower(), mhCode))
        Assert.Contains("""data"":""" & outlet & "^", lookup("ST_GetOutletsList", outlet, mhCode))
        ' The same outlet code asked for under another hospital finds nothing, because MhCode
        ' filters on Ouc_Mhcode.
        Assert.Equal("[]", lookup("ST_GetOutletsList", outlet, otherHospital))
        ' A word that no name or code contains gives an empty array, not an error.
        Assert.Equal("[]", lookup("ST_GetStoresList", "no such store", mhCode))
    End Sub
End Class
