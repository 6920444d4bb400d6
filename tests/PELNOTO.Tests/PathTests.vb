''' <summary>
''' Checks that the hot list import reads its files from the office folder under the user profile. A
''' list file and one HL file per list are written there and loaded. Afterwards no HL file may
''' remain, and the list's item must be in HotListItems.
''' </summary>
Public Class PathTests
    ''' The office hot lists written into the office folder are found there as HL*.CSV, loaded
    ''' and removed.
    <Fact>
    Public Sub OfficeHotListItemsAreFoundInTheOfficeFolder()
        Dim strOffice As String = objSettings.strDACOfficePath
        Assert.StartsWith(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), strOffice)
        ' The hot list is cleared first, so the count of one row at the end reflects only this
        ' load.
        Assert.True(objSettings.objDatabase.ClearHotList())
        Dim strList As String = Path.Combine(strOffice, "HOTLST.CSV")
        File.WriteAllLines(strList, {"ID,HotList", "7001,Winter Best"})
        File.WriteAllLines(Path.Combine(strOffice, "HL7001.CSV"), {"WHSE,CATNO,SCNO,PCNO,BRAND,PHNO,ITEMNO,ITEM", "01,10,100,1000,ACME,20,123456,Snow Shovel"})

        Assert.True(objSettings.objDatabase.LoadHotListFromFile(strList))

        Assert.Empty(Directory.GetFiles(strOffice, "HL*.CSV"))
        Assert.Equal(1L, CLng(DbScalar("SELECT count(*) FROM HotListItems WHERE ID = '7001' AND ItemNo = '123456'")))
    End Sub
End Class
