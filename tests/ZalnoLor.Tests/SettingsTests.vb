Imports ZalnoLor.Environment.Property
Imports ZalnoLor.Locale

Public Class Machine
    Public Name As String
    Public Property Count As Integer
    Public Property Mode As EBACKUPMODE
End Class

Public Class SettingsTests
    ''' <summary>
    ''' Each call makes a new directory under the system temp path with a GUID in its name, so no
    ''' two tests share files; nothing here deletes it.
    ''' </summary>
    Private Shared Function TempDir() As String
        Dim dir = Path.Combine(Path.GetTempPath(), "zl_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    <Fact>
    Public Sub PropertyManagerSavesAndLoadsUserXml()
        ' The environment and its PropertyManager are shared, so everything this test changes
        ' stays visible to code that runs after it until it is reset at the end.
        ZalnoLor.Environment.RenamerEnv.initialize()
        Dim manager = ZalnoLor.Environment.RenamerEnv.PropertyManager
        For Each name In {"BackupProperty", "SpellingProperty", "StyleProperty", "LanguageProperty"}
            Assert.Equal(name, manager.getProperty(name).Name)
        Next
        ' A name the manager does not know yields Nothing rather than an exception.
        Assert.Null(manager.getProperty("Unknown"))

        Dim changed As New List(Of String)
        ' The event is reached through the type name, so it is shared; the handler is removed
        ' straight after the one save, which is why exactly one name is expected.
        Dim handler As PropertyManager.OnPropertyChangedEventEventHandler = Sub(name) changed.Add(name)
        AddHandler PropertyManager.OnPropertyChangedEvent, handler
        Dim spelling As New SpellingProperty With {.Spelling = ESPELLING.LOWER}
        manager.saveProperty(spelling)
        RemoveHandler PropertyManager.OnPropertyChangedEvent, handler
        Assert.Equal({"SpellingProperty"}, changed.ToArray())

        ' These lines change the objects that getProperty hands out, and save then writes those
        ' values, so the test relies on getProperty returning the instances the manager holds.
        CType(manager.getProperty("BackupProperty"), BackupProperty).BackupMode = EBACKUPMODE.ROOTNAME_DATETIME
        CType(manager.getProperty("BackupProperty"), BackupProperty).BackupDir = EBACKUPDIR.STANDARDDIR
        CType(manager.getProperty("LanguageProperty"), ZalnoLor.LanguageProperty).Language = "English"
        ' Pointing Location at a temp directory makes save write user.xml there instead of the
        ' real settings location.
        manager.Location = TempDir()
        manager.save()
        Assert.True(File.Exists(Path.Combine(manager.Location, "user.xml")))

        ' Default objects overwrite the saved values, so the asserts after load only pass if load
        ' really reads them back from user.xml.
        manager.saveProperty(New SpellingProperty)
        manager.saveProperty(New BackupProperty)
        manager.saveProperty(New ZalnoLor.LanguageProperty)
        manager.load()

        Assert.Equal(ESPELLING.LOWER, CType(manager.getProperty("SpellingProperty"), SpellingProperty).Spelling)
        Dim backup = CType(manager.getProperty("BackupProperty"), BackupProperty)
        Assert.Equal(EBACKUPMODE.ROOTNAME_DATETIME, backup.BackupMode)
        Assert.Equal(EBACKUPDIR.STANDARDDIR, backup.BackupDir)
        Assert.Equal("English", CType(manager.getProperty("LanguageProperty"), ZalnoLor.LanguageProperty).Language)

        ' A broken file leaves the values as they are.
        File.WriteAllText(Path.Combine(manager.Location, "user.xml"), "<kaputt")
        ' Loading unparsable XML must not throw and must keep LOWER.
        manager.load()
        Assert.Equal(ESPELLING.LOWER, CType(manager.getProperty("SpellingProperty"), SpellingProperty).Spelling)
        ' A fresh SpellingProperty is put back, so later code using the shared manager does not
        ' see LOWER.
        manager.saveProperty(New SpellingProperty)
    End Sub

    <Fact>
    Public Sub LanguageFileFillsTheCollectionAndSettingsTakeThePresetText()
        Dim file = Path.Combine(TempDir(), "lang.xml")
        ' Each write adds one named language group of Language items; both groups end up in
        ' lang.xml.
        Dim xml As New ZalnoLor.EngXML("Languages", GetType(Language))
        xml.write("Englisch-Test", New ArrayList From {New Language With {.ID = "SA_PN", .Value = "Part number"},
                                                     New Language With {.ID = "CT_FILTER_TITLE", .Value = "Custom view"}})
        xml.write("Francais-Test", New ArrayList From {New Language With {.ID = "SA_PN", .Value = "Reference"}})
        xml.Save(file)

        ZalnoLor.Environment.RenamerEnv.initialize()
        ' Preset is shared state, so its value is kept here and restored in the Finally block.
        Dim before = LanguageCollection.Preset
        Try
            ZalnoLor.EngXML.read(file)
            ' The read lets go of the file, so it can be saved back.
            xml.Save(file)
            Assert.True(LanguageCollection.Languages.ContainsKey("Englisch-Test"))
            Assert.True(LanguageCollection.Languages.ContainsKey("Francais-Test"))

            LanguageCollection.Preset = "Englisch-Test"
            Assert.Equal("Part number", LanguageCollection.getItem("SA_PN"))
            ' An ID that is absent from the active group gives an empty or Nothing text.
            Assert.True(String.IsNullOrEmpty(LanguageCollection.getItem("SA_FN")))
            Assert.Equal("Part number", Global.ZalnoLor.My.MySettingsProperty.Settings.SA_PN)
            ' SA_FN has no entry in the file, so the setting keeps its default "%FN%".
            Assert.Equal("%FN%", Global.ZalnoLor.My.MySettingsProperty.Settings.SA_FN)
            Using dialog As New ZalnoLor.CustomFilterDialog
                Assert.Equal("Definition", dialog.CB_DEFINITION.Text)
            End Using

            LanguageCollection.Preset = "Francais-Test"
            Assert.Equal("Reference", Global.ZalnoLor.My.MySettingsProperty.Settings.SA_PN)
            ' An unknown preset and a Nothing preset differ: the first gives "", the second
            ' "Error".
            LanguageCollection.Preset = "Unbekannt"
            Assert.Equal("", LanguageCollection.getItem("SA_PN"))
            LanguageCollection.Preset = Nothing
            Assert.Equal("Error", LanguageCollection.getItem("SA_PN"))
        Finally
            LanguageCollection.Preset = before
        End Try
    End Sub

    <Fact>
    Public Sub XmlSerializerWritesAndReadsObjectsAndLists()
        Dim file = Path.Combine(TempDir(), "machine.xml")
        Dim writer As New ZalnoLor.EngXmlSerializer("Machines")
        ' The subgroup's name holds each member's name, and an empty Name closes with an end element.
        writer.write("NameCountMode", New Machine With {.Name = "", .Count = 3, .Mode = EBACKUPMODE.DATETIME})
        writer.write("Second", New Machine With {.Name = "Drehbank", .Count = 7, .Mode = EBACKUPMODE.ROOTNAME_DATETIME})
        writer.Save(file)
        ' The enum is written by its name, not its number.
        Assert.Contains("<Mode>DATETIME</Mode>", IO.File.ReadAllText(file))

        Dim one As New Machine
        ' CObj picks the single-object read; both entries are applied to the same object, so the
        ' later "Drehbank" entry wins.
        Call New ZalnoLor.EngXmlSerializer("Machines").read(file, CObj(one))
        Assert.Equal("Drehbank", one.Name)

        ' The list is filled in file order, one entry per existing item.
        Dim list As New ArrayList From {New Machine, New Machine}
        Call New ZalnoLor.EngXmlSerializer("Machines").read(file, list)
        ' The empty Name written as "" comes back as Nothing.
        Assert.Equal({Nothing, "Drehbank"}, list.Cast(Of Machine)().Select(Function(m) m.Name).ToArray())
        Assert.Equal({3, 7}, list.Cast(Of Machine)().Select(Function(m) m.Count).ToArray())
        Assert.Equal(EBACKUPMODE.ROOTNAME_DATETIME, CType(list(1), Machine).Mode)
    End Sub
End Class
