''' <summary>
''' Starts the program from a fresh state and dismisses the FirstRun form with its second menu item,
''' whose text must read "Start Using". While the program runs, the main screen must show the
''' installed database version and English menus. Afterwards settings.xml must hold firstrun False,
''' region HKG, all four protection choices at "1" and an empty language. The definition must also
''' be loaded into the main, white and range arrays, with 4, 2 and 2 ids.
''' </summary>
Public Class StartupTests

    <Fact>
    Sub FirstStartCreatesDefaultSettingsAndLoadsDefinitionAndLanguage()
        FreshStart()
        Dim welcome As String = Nothing
        Answer(Sub(f)
                   welcome = CType(f, FirstRun).MenuItem2.Text
                   CType(f, FirstRun).MenuItem2.PerformClick()
               End Sub)
        RunProgram(Sub()
                       Assert.Equal("Database version 2026-12-01", Forms.MainScreen.LoadDefinitionLabel.Text)
                       Assert.Equal("Protection Log", Forms.MainScreen.MenuItem1.Text)
                   End Sub)

        Assert.Equal("Start Using", welcome)
        Assert.Equal("False", XmlValues("settings.xml", "/settings/system/firstrun").Single)
        Assert.Equal("HKG", XmlValues("settings.xml", "/settings/definition/currentregion").Single)
        Assert.Equal({"1", "1", "1", "1"}, XmlValues("settings.xml", "/settings/protection/*"))
        Assert.Equal("", XmlValues("settings.xml", "/settings/system/lang").Single.Trim)
        Assert.Equal(CallHandling.AlertOnly, settings_protection_maindb)
        Assert.Equal("HKG", settings_definition_currentregion)
        Assert.Equal(4, definition_maindb_id.Length)
        Assert.Equal(2, definition_whitemain_id.Length)
        Assert.Equal(2, definition_rangedb_id.Length)
    End Sub
End Class
