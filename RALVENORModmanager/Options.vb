''' <summary>
''' Holds the mod manager's path settings as shared module fields, persisted in
''' RALVENOR-Modmanager.ini next to the executable. create_Options_ini builds default values and
''' writes every key. It starts from the Documents folder, the application folder, the TEMP variable
''' and a game install path read from the registry. load_Options reads the same section and key
''' pairs back into the fields and rebuilds Form1.PropertyGridEx1 so the user can edit them. The
''' fields above the methods are set when the module is first touched, so the registry and folder
''' lookups happen once.
''' </summary>
Module Options

    ''' <summary>
    ''' An empty result here makes create_Options_ini leave all three executable paths blank.
    ''' </summary>
    Public DragonAgePath As String = Registry.RegRead("HKEY_LOCAL_MACHINE\SOFTWARE\BioWare\Dragon Age\Path")
    ''' <summary>
    ''' GetFolderPath returns the folder without a trailing separator, so the paths built from it
    ''' begin with a backslash.
    ''' </summary>
    Public MyDocuments As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

    ''' <summary>
    ''' BaseDirectory normally ends with a separator, so names are appended directly; for example
    ''' "C:\Tools\" gives "C:\Tools\RALVENOR-Modmanager.ini".
    ''' </summary>
    Public sAppPath As String = System.AppDomain.CurrentDomain.BaseDirectory
    Public ini_Path As String = sAppPath & "RALVENOR-Modmanager.ini"

    Public RALVENOR As String = ""
    Public RALVENOR_Toolset As String = ""
    Public RALVENOR_Config As String = ""

    Public myOverride As String = ""
    Public myDAzip As String = ""
    Public myTemp As String = ""

    Public myDragonAge As String = ""
    Public myAddIns As String = ""
    Public mySettings As String = ""
    Public myScreenshots As String = ""

    ''' <summary>
    ''' Kept as the text "Yes" or "No" rather than a Boolean, because that is how it is stored in
    ''' the ini file and offered in the grid.
    ''' </summary>
    Public automatic_compatibility_check As String = ""

    ''' <summary>
    ''' Overwrites every key with defaults, including the option reset to "Yes", so calling it
    ''' discards any values the user saved earlier.
    ''' </summary>
    Sub create_Options_ini()

        myOverride = sAppPath & "mods\override"
        myDAzip = sAppPath & "mods\dazip"
        myDragonAge = MyDocuments & "\BioWare\Dragon Age"
        myAddIns = MyDocuments & "\BioWare\Dragon Age\AddIns"
        mySettings = MyDocuments & "\BioWare\Dragon Age\Settings"
        myScreenshots = MyDocuments & "\BioWare\Dragon Age\Screenshots"
        myTemp = System.Environment.GetEnvironmentVariable("TEMP")

        ' Without an install path the executables stay empty rather than becoming rooted paths
        ' like "\bin_ship\daorigins.exe".
        If DragonAgePath = "" Then
            RALVENOR = ""
            RALVENOR_Toolset = ""
            RALVENOR_Config = ""
        Else
            ' For example, an install path "D:\Games\DAO" gives
            ' "D:\Games\DAO\bin_ship\daorigins.exe".
            RALVENOR = DragonAgePath & "\bin_ship\daorigins.exe"
            RALVENOR_Toolset = DragonAgePath & "\tools\DragonAgeToolset.exe"
            RALVENOR_Config = DragonAgePath & "\bin_ship\DAOriginsConfig.exe"
        End If

        ' Section and key names here must match those read in load_Options exactly, or the loaded
        ' value comes back as the empty default.
        ini.SetINIString(ini_Path, "Program path", "RALVENOR_exe", RALVENOR)
        ini.SetINIString(ini_Path, "Program path", "RALVENOR_Toolset_exe", RALVENOR_Toolset)
        ini.SetINIString(ini_Path, "Program path", "RALVENOR_Config_exe", RALVENOR_Config)

        ini.SetINIString(ini_Path, "RALVENOR-Modmanager Folder path", "override packages Folder", myOverride)
        ini.SetINIString(ini_Path, "RALVENOR-Modmanager Folder path", "DAzip packages Folder", myDAzip)
        ini.SetINIString(ini_Path, "RALVENOR-Modmanager Folder path", "Temporary Folder", myTemp)

        ini.SetINIString(ini_Path, "RALVENOR-Modmanager Options", "automatic compatibility check", "Yes")

        ini.SetINIString(ini_Path, "Dragon Age: Origins", "Dragon Age Folder", myDragonAge)
        ini.SetINIString(ini_Path, "Dragon Age: Origins", "Screenshots Folder", myScreenshots)
        ini.SetINIString(ini_Path, "Dragon Age: Origins", "Settings Folder", mySettings)
        ini.SetINIString(ini_Path, "Dragon Age: Origins", "AddIns Folder", myAddIns)

    End Sub

    Public Sub load_Options()

        ' The two allowed values for the compatibility option, offered as a fixed choice list in
        ' the grid.
        Dim n(1) As String
        n(0) = "Yes"
        n(1) = "No"

        ' Every key falls back to "" when absent, so running this before the ini exists leaves all
        ' fields empty.
        RALVENOR = ini.GetINIString(ini_Path, "Program path", "RALVENOR_exe", "", 1024)
        RALVENOR_Toolset = ini.GetINIString(ini_Path, "Program path", "RALVENOR_Toolset_exe", "", 1024)
        RALVENOR_Config = ini.GetINIString(ini_Path, "Program path", "RALVENOR_Config_exe", "", 1024)

        myOverride = ini.GetINIString(ini_Path, "RALVENOR-Modmanager Folder path", "override packages Folder", "", 1024)
        myDAzip = ini.GetINIString(ini_Path, "RALVENOR-Modmanager Folder path", "DAzip packages Folder", "", 1024)
        myTemp = ini.GetINIString(ini_Path, "RALVENOR-Modmanager Folder path", "Temporary Folder", "", 1024)

        myDragonAge = ini.GetINIString(ini_Path, "Dragon Age: Origins", "Dragon Age Folder", "", 1024)
        myAddIns = ini.GetINIString(ini_Path, "Dragon Age: Origins", "AddIns Folder", "", 1024)
        mySettings = ini.GetINIString(ini_Path, "Dragon Age: Origins", "Settings Folder", "", 1024)
        myScreenshots = ini.GetINIString(ini_Path, "Dragon Age: Origins", "Screenshots Folder", "", 1024)

        automatic_compatibility_check = ini.GetINIString(ini_Path, "RALVENOR-Modmanager Options", "automatic compatibility check", "", 1024)

        ' Clearing first keeps repeated loads from stacking duplicate grid entries.
        With Form1.PropertyGridEx1
            .Item.Clear()

            ' Each entry is added and then configured through Item(Count - 1), the entry just
            ' added, so the add and its settings must stay together.
            .Item.Add("RALVENOR_exe", RALVENOR, False, "Program path", "", True)
            .Item(.Item.Count - 1).UseFileNameEditor = True
            .Item(.Item.Count - 1).FileNameDialogType = PropertyGridEx.UIFilenameEditor.FileDialogType.LoadFileDialog
            ' The filter accepts only the exact executable name, so the dialog shows no other
            ' files.
            .Item(.Item.Count - 1).FileNameFilter = "Dragon Age: Origins (daorigins.exe)|daorigins.exe"

            .Item.Add("RALVENOR_Config_exe", RALVENOR_Config, False, "Program path", "", True)
            .Item(.Item.Count - 1).UseFileNameEditor = True
            .Item(.Item.Count - 1).FileNameDialogType = PropertyGridEx.UIFilenameEditor.FileDialogType.LoadFileDialog
            .Item(.Item.Count - 1).FileNameFilter = "Dragon Age: Origins Config (DAOriginsConfig.exe)|DAOriginsConfig.exe"

            .Item.Add("RALVENOR_Toolset_exe", RALVENOR_Toolset, False, "Program path", "", True)
            .Item(.Item.Count - 1).UseFileNameEditor = True
            .Item(.Item.Count - 1).FileNameDialogType = PropertyGridEx.UIFilenameEditor.FileDialogType.LoadFileDialog
            .Item(.Item.Count - 1).FileNameFilter = "Dragon Age: Origins Toolset (DragonAgeToolset.exe)|DragonAgeToolset.exe"


            ' Folder settings use a folder browser instead of the file editor.
            .Item.Add("override packages Folder", myOverride, False, "RALVENOR-Modmanager Folder path", "The Folder to be save override packages", True)
            .Item(.Item.Count - 1).UseFolderBrowser = True

            .Item.Add("DAzip packages Folder", myDAzip, False, "RALVENOR-Modmanager Folder path", "The Folder to be save DAzip packages", True)
            .Item(.Item.Count - 1).UseFolderBrowser = True

            .Item.Add("Temporary Folder", myTemp, False, "RALVENOR-Modmanager Folder path", "Temporary folder is used for installing and creating the mod packages", True)
            .Item(.Item.Count - 1).UseFolderBrowser = True

            .Item.Add("automatic compatibility check", automatic_compatibility_check, False, "RALVENOR-Modmanager Options", "Automatic Verification of compatibility when installing override", True)
            ' Restricts the value to the choices in n instead of free text.
            .Item(.Item.Count - 1).Choices = New PropertyGridEx.CustomChoices(n, True)


            .Item.Add("Dragon Age Folder", myDragonAge, False, "Dragon Age: Origins", "Dragon Age Folder in Documents", True)
            .Item(.Item.Count - 1).UseFolderBrowser = True

            .Item.Add("Screenshots Folder", myScreenshots, False, "Dragon Age: Origins", "Dragon Age Screenshots Folder in Documents", True)
            .Item(.Item.Count - 1).UseFolderBrowser = True

            .Item.Add("Settings Folder", mySettings, False, "Dragon Age: Origins", "Dragon Age Settings Folder in Documents", True)
            .Item(.Item.Count - 1).UseFolderBrowser = True

            .Item.Add("AddIns Folder", myAddIns, False, "Dragon Age: Origins", "Dragon Age AddIns Folder in Documents", True)
            .Item(.Item.Count - 1).UseFolderBrowser = True

            ' Redraws the grid so the newly added entries become visible.
            .Refresh()
        End With
    End Sub

End Module
