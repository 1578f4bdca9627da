Imports IxviTix

''' <summary>
''' clsStrings' per-standard members under the names Form1 calls them by.
''' </summary>
Public Class StandardsTests

    <Fact>
    Public Sub PolishStandardBuildsItsSectionQueries()
        Dim strs As New clsStrings
        Dim cs As New currentSection
        ' POLDWA_createCommands gets Nothing and a fresh currentSection; the test checks only that
        ' the select command it builds names the S_T table, and that POLDWA_fillFields then sets
        ' the catalog file name.
        strs.POLDWA_createCommands(Nothing, cs)
        Assert.Contains("S_T", strs.myOleDbSelectCommand.CommandText)
        strs.POLDWA_fillFields()
        Assert.Equal("EN13508_polish.mdb", strs.P_DefCatalogSection)
    End Sub

    <Fact>
    Public Sub SectionPickListsGiveEachEntryItsOwnCode()
        Sta(Sub()
                ' DWA_NEU on the main form picks which material list DWA149_FillGrid and
                ' DWA149_FillCombo return: "1" gives the newer list and "0" the older one.
                MainForm().DWA_NEU = "1"
                Dim strs As New clsStrings
                Assert.Equal("STZ", strs.DWA149_FillGrid("S_PipeMaterial").Select("Value = 'Steinzeug'")(0)("Key"))
                ' the newer material lists hold none of the older list's codes but "Z"
                Dim newer = strs.DWA149_FillGrid("S_PipeMaterial").Select().Select(Function(r) r("Key").ToString()).ToArray()
                ' The combo's table stores its codes in the ID column, while the grid's table uses
                ' Key, so each is read by its own column name.
                Dim newerCombo = CType(strs.DWA149_FillCombo("S_PipeMaterial").DataSource, DataTable).Select().Select(Function(r) r("ID").ToString()).ToArray()
                MainForm().DWA_NEU = "0"
                Dim older = strs.DWA149_FillGrid("S_PipeMaterial").Select().Select(Function(r) r("Key").ToString()).ToArray()
                ' Only "Z" may appear in both lists, so any other code the newer list shares with
                ' the older list fails here; the combo's IDs are checked against the older list in
                ' the same way.
                Assert.Equal({"Z"}, newer.Intersect(older).ToArray())
                Assert.Equal({"Z"}, newerCombo.Intersect(older).ToArray())
                ' DWA_NEU goes back to "1" before the ISYBAU and PES lists are read.
                MainForm().DWA_NEU = "1"
                Dim types As DataTable = strs.ISYBAU_XMLFillGrid("S_SectionType")
                Assert.Equal("GM", types.Select("Value = 'Mischwassersystem (im offenen Profil)'")(0)("Key"))
                ' When the count of distinct keys equals the row count, no two entries share a
                ' code.
                Assert.Equal(types.Rows.Count, types.Select().Select(Function(r) r("Key")).Distinct().Count())
                Dim materials As DataTable = strs.PESFillGrid("S_PipeMaterial")
                Assert.Equal(materials.Rows.Count, materials.Select().Select(Function(r) r("Key")).Distinct().Count())
            End Sub)
    End Sub

    <Fact>
    Public Sub DandasCodesBecomeOsdText()
        Dim f As New clsGeneralFunctions
        Assert.Equal("Beton", f.dandasMaterial("W2"))
        ' A code with no mapping comes back unchanged, as "X9" does here.
        Assert.Equal("X9", f.dandasMaterial("X9"))
    End Sub

End Class
