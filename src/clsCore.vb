Option Explicit On 

Imports Microsoft.Win32
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class clsCore

#Region "Variable Dictionary"
    Public Shared firstrun As Boolean 'Variable to tell program if this is the first loadup
    Public Shared appDir As String 'Variable to hold the Apps Directory
    Public Shared EAWPath, EAWDPath, AppVer As String 'Variable to hold the path of eaw
    Public Shared SaveLog As Boolean 'Variable to tell program if it should save the log
    Public Shared CurrModAuthors, CurrModURL, CurrModFourm, CurrModInfo As String
    Public Shared CurrModStatus As Boolean
    Public Shared CurrModPath As String
    Public Shared CurrModDepend As String
    Public Shared DemoUseable, RetailUseable As Boolean
    Dim regkey As RegistryKey
    Public Shared ErrHandler As New LSI.ErrorHandler 'Initialize error handling library
    Dim modfiles As New ArrayList
    Dim Modfolders, Modcontents As New ArrayList 'Stores mod information given to the program at launch
    Dim EAWFullPath As String 'Holds the full path to eaw
    Dim ModHasOpts As Boolean
    Dim ModOptFolder As New ArrayList
    Dim ModOptPickNum As Double
    Dim CFGVersionOk As Boolean
    Dim OtherModsActive As Boolean

#End Region


#Region "Catagory Dictionary"
    Public Shared CataNames, CataFolders, CataHardcoded, CataNotDelete, CataIsSubCata, CataSubDepend As New ArrayList 'stores list of catagories and their folders
#End Region


#Region "Mod Dictionary"
    Public Shared ModsFileName As New ArrayList
    Public Shared ModsName As New ArrayList
    Public Shared ModsActive As New ArrayList
    Public Shared ModsCata As New ArrayList
    Public Shared ModsinSubCata As New ArrayList
    Public Shared ModsActiveOpt As New ArrayList
    Public Shared ModsEAWVer As New ArrayList
    Public Shared ModOpts As New ArrayList
#End Region

#Region "Subs Setup"

    Public Sub Startup() 'Setup stuff at startup
#Region "Temp Variables"
        CurrModInfo = "Please select a mod from the catagories list to the left. Information about that mod will then be shown here and you can activate the mod."
        CurrModURL = "none"
        CurrModFourm = "none"
        CurrModAuthors = "none"
        CurrModStatus = False
#End Region
        'serialize to write to file and deserialize to read from file
        Dim binform As New BinaryFormatter
        firstrun = False
        Dim reader As BinaryReader
        Dim writer As BinaryWriter
        Dim fs As FileStream


        'Try to open the config file for the mod manager to make sure it exists
        Try
            fs = New FileStream("eawmm.cfg", FileMode.Open, FileAccess.ReadWrite)
            ' An empty file is what a first run that failed part-way leaves, so this is a first run.
            If fs.Length = 0 Then firstrun = True
        Catch ex As Exception
            Console.WriteLine(ex.Message)                                                                       'show errors in console
            fs = New FileStream("eawmm.cfg", FileMode.CreateNew, FileAccess.Write)                            'Make sure file exists
            firstrun = True
        End Try


        'Sets App Dirx
        appDir = IO.Directory.GetCurrentDirectory

        If firstrun Then

            frmMain.FMain.UpdateLog("eawmm.cfg Does not exist! Created new eawmm.cfg!")      'Write to the log

            CataNames.Add("Bluegate Studios")
            CataFolders.Add("\LSI_CAT\")
            CataHardcoded.Add(True)
            CataNotDelete.Add(True)
            CataIsSubCata.Add("N/A")
            CataSubDepend.Add("N/A")

            CataNames.Add("Demo Mods")
            CataFolders.Add("\DEMO_CAT\")
            CataHardcoded.Add(True)
            CataNotDelete.Add(True)
            CataIsSubCata.Add("N/A")
            CataSubDepend.Add("N/A")

            CataNames.Add("Total Conversions")
            CataFolders.Add("\TCs_CAT\")
            CataHardcoded.Add(False)
            CataNotDelete.Add(True)
            CataIsSubCata.Add("N/A")
            CataSubDepend.Add("N/A")


            CataNames.Add("Other")
            CataFolders.Add("\OTHER_CAT\")
            CataHardcoded.Add(False)
            CataNotDelete.Add(True)
            CataIsSubCata.Add("N/A")
            CataSubDepend.Add("N/A")

            CataNames.Add("Minor Mods")
            CataFolders.Add("\MINORM_CAT\")
            CataHardcoded.Add(False)
            CataNotDelete.Add(True)
            CataIsSubCata.Add("N/A")
            CataSubDepend.Add("N/A")

            CataNames.Add("Major Mods")
            CataFolders.Add("\MAJORM_CAT\")
            CataHardcoded.Add(False)
            CataNotDelete.Add(True)
            CataIsSubCata.Add("N/A")
            CataSubDepend.Add("N/A")

            AppVer = "1.0B"
            SaveLog = False

            'If this is first run of eawmm, run modsetup once, figure out information like the EAW file path
            'and save it all to eawmm.cfg.
            ModsSetup()

            'Queyr the registry for information about EAW
            regkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\LucasArts\Star Wars Empire at War\1.0\")
            Try
                EAWPath = regkey.GetValue("ExePath")  'Get eaw path
            Catch ex As Exception
                EAWPath = "N/A"
                regkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\LucasArts\Star Wars Empire at War Demo\1.0\")  'Get eawd path
                Try
                    EAWDPath = regkey.GetValue("ExePath") 'Get eawd path
                Catch exx As Exception
                    frmMain.FMain.UpdateLog("!!!ERROR!!! - Retriving Empire At War Registrey Information - See Error Window!")
                    ErrHandler.Errorhandle(exx.Message, 65, 0, False)               'Use error handlign library to display error and why
                    Console.WriteLine(exx.Message)
                    fs.Close()
                    File.Delete("eawmm.cfg")
                    frmMain.FMain.UpdateLog("Mod Manager Exited By Error!" & Chr(13) & Chr(10) & "END LOG")                                             'write last log entry

                    End                                                          'close eawmm
                End Try

            End Try

            If EAWPath = "N/A" Then
                RetailUseable = False
                DemoUseable = True
            Else
                RetailUseable = True
                DemoUseable = False
                EAWDPath = "N/A"
            End If

            regkey.Close()

            Console.WriteLine(EAWPath)
            Console.WriteLine(EAWDPath)
            writer = New BinaryWriter(fs) 'Create a new instance to write information to fs
            writer.BaseStream.Seek(0, SeekOrigin.Begin)
            writer.Write(EAWPath)  'write information
            writer.Write(AppVer)  'write information
            writer.Write(SaveLog)  'write information
            writer.Write(EAWDPath)  'write information
            binform.Serialize(fs, CataNames) 'Stores information
            binform.Serialize(fs, CataFolders)  'Stores information
            binform.Serialize(fs, CataHardcoded)  'Stores information
            binform.Serialize(fs, CataNotDelete)  'Stores information
            binform.Serialize(fs, CataIsSubCata)  'Stores information
            binform.Serialize(fs, CataSubDepend)  'Stores information
            binform.Serialize(fs, ModsFileName) 'Stores information
            binform.Serialize(fs, ModsName) 'Stores information
            binform.Serialize(fs, ModsCata)  'Stores information
            binform.Serialize(fs, ModsinSubCata)  'Stores information
            binform.Serialize(fs, ModsActive) 'Stores information
            binform.Serialize(fs, ModsActiveOpt)  'Stores information
            binform.Serialize(fs, ModsEAWVer)  'Stores information
            writer.Close()            ' Close writer!

        Else

            'Reader for BinaryInstance 
            reader = New BinaryReader(fs)  'Create a new instance to read information from fs
            reader.BaseStream.Seek(0, SeekOrigin.Begin)
            EAWPath = reader.ReadString()  'Load the information
            AppVer = reader.ReadString()  'Load the information
            reader.Close()
            fs.Close()

            CheckCFGVer(AppVer)

            'Reload it agin cuz browser fucks with it
            If CFGVersionOk Then
                frmMain.FMain.UpdateLog("eawmm.cfg found! Information loaded!") 'write to log

                Console.WriteLine("CFG Version is ok")
                fs = New FileStream("eawmm.cfg", FileMode.Open, FileAccess.ReadWrite)
                reader = New BinaryReader(fs)  'Create a new instance to read information from fs
                reader.BaseStream.Seek(0, SeekOrigin.Begin)
                EAWPath = reader.ReadString()  'Load the information
                AppVer = reader.ReadString()  'Load the information
                SaveLog = reader.ReadBoolean()  'Load the information
                EAWDPath = reader.ReadString()  'Load the information
                CataNames = binform.Deserialize(fs) 'Load the information
                CataFolders = binform.Deserialize(fs) 'Load the information
                CataHardcoded = binform.Deserialize(fs) 'Load the information
                CataNotDelete = binform.Deserialize(fs) 'Load the information
                CataIsSubCata = binform.Deserialize(fs)
                CataSubDepend = binform.Deserialize(fs)
                ModsFileName = binform.Deserialize(fs) 'Load the information
                ModsName = binform.Deserialize(fs) 'Load the information
                ModsCata = binform.Deserialize(fs) 'Load the information
                ModsinSubCata = binform.Deserialize(fs)
                ModsActive = binform.Deserialize(fs) 'Load the information
                ModsActiveOpt = binform.Deserialize(fs) 'Load the information
                ModsEAWVer = binform.Deserialize(fs)
                reader.Close()            ' Close reader!
                fs.Close()            ' Close fs!
                If EAWPath = "N/A" Then
                    RetailUseable = False
                Else
                    RetailUseable = True
                End If
                If EAWDPath = "N/A" Then
                    DemoUseable = False
                Else
                    DemoUseable = True
                End If


            Else   'OLD CFG VERSION SO UPDATE IT
                Console.WriteLine("CFG Version is old")
                Select Case AppVer
                    Case "2.0A"
                        Console.WriteLine("CFG Version is 2.0A")
                        fs = New FileStream("eawmm.cfg", FileMode.Open, FileAccess.ReadWrite)
                        reader = New BinaryReader(fs)  'Create a new instance to read information from fs
                        reader.BaseStream.Seek(0, SeekOrigin.Begin)
                        EAWPath = reader.ReadString()  'Load the information
                        AppVer = reader.ReadString()  'Load the information
                        CataNames = binform.Deserialize(fs) 'Load the information
                        CataFolders = binform.Deserialize(fs) 'Load the information
                        CataHardcoded = binform.Deserialize(fs) 'Load the information
                        CataNotDelete = binform.Deserialize(fs) 'Load the information
                        CataIsSubCata = binform.Deserialize(fs)
                        CataSubDepend = binform.Deserialize(fs)
                        ModsFileName = binform.Deserialize(fs) 'Load the information
                        ModsName = binform.Deserialize(fs) 'Load the information
                        ModsCata = binform.Deserialize(fs) 'Load the information
                        ModsinSubCata = binform.Deserialize(fs)
                        ModsActive = binform.Deserialize(fs) 'Load the information
                        ModsActiveOpt = binform.Deserialize(fs) 'Load the information
                        reader.Close()            ' Close reader!
                        fs.Close()            ' Close fs!

                        SaveLog = False

                    Case "2.5A"
                        Console.WriteLine("CFG Version is 2.5A")
                        fs = New FileStream("eawmm.cfg", FileMode.Open, FileAccess.ReadWrite)
                        reader = New BinaryReader(fs)  'Create a new instance to read information from fs
                        reader.BaseStream.Seek(0, SeekOrigin.Begin)
                        EAWPath = reader.ReadString()  'Load the information
                        AppVer = reader.ReadString()  'Load the information
                        SaveLog = reader.ReadBoolean()  'Load the information
                        CataNames = binform.Deserialize(fs) 'Load the information
                        CataFolders = binform.Deserialize(fs) 'Load the information
                        CataHardcoded = binform.Deserialize(fs) 'Load the information
                        CataNotDelete = binform.Deserialize(fs) 'Load the information
                        CataIsSubCata = binform.Deserialize(fs)
                        CataSubDepend = binform.Deserialize(fs)
                        ModsFileName = binform.Deserialize(fs) 'Load the information
                        ModsName = binform.Deserialize(fs) 'Load the information
                        ModsCata = binform.Deserialize(fs) 'Load the information
                        ModsinSubCata = binform.Deserialize(fs)
                        ModsActive = binform.Deserialize(fs) 'Load the information
                        ModsActiveOpt = binform.Deserialize(fs) 'Load the information
                        reader.Close()            ' Close reader!
                        fs.Close()            ' Close fs!


                End Select
                frmMain.FMain.UpdateLog("eawmm.cfg is out of date! Updated to newest mod manager version and information loaded!") 'write to log

                CataNames.Add("Minor Mods")
                CataFolders.Add("\MINORM_CAT\")
                CataHardcoded.Add(False)
                CataNotDelete.Add(True)
                CataIsSubCata.Add("N/A")
                CataSubDepend.Add("N/A")

                CataNames.Add("Major Mods")
                CataFolders.Add("\MAJORM_CAT\")
                CataHardcoded.Add(False)
                CataNotDelete.Add(True)
                CataIsSubCata.Add("N/A")
                CataSubDepend.Add("N/A")
                AppVer = "1.0B"
                RetailUseable = False
                DemoUseable = True
                EAWDPath = EAWPath
                EAWPath = "N/A"
                For Each mm In ModsFileName
                    ModsEAWVer.Add("N/A")
                Next

                ModsSetup()

                Console.WriteLine(EAWPath)
                Console.WriteLine(EAWDPath)
                fs = New FileStream("eawmm.cfg", FileMode.Open, FileAccess.ReadWrite)
                writer = New BinaryWriter(fs) 'Create a new instance to write information to fs
                writer.BaseStream.Seek(0, SeekOrigin.Begin)
                writer.Write(EAWPath)  'write information
                writer.Write(AppVer)  'write information
                writer.Write(SaveLog)  'write information
                writer.Write(EAWDPath)  'write information
                binform.Serialize(fs, CataNames) 'Stores information
                binform.Serialize(fs, CataFolders)  'Stores information
                binform.Serialize(fs, CataHardcoded)  'Stores information
                binform.Serialize(fs, CataNotDelete)  'Stores information
                binform.Serialize(fs, CataIsSubCata)  'Stores information
                binform.Serialize(fs, CataSubDepend)  'Stores information
                binform.Serialize(fs, ModsFileName) 'Stores information
                binform.Serialize(fs, ModsName) 'Stores information
                binform.Serialize(fs, ModsCata)  'Stores information
                binform.Serialize(fs, ModsinSubCata)  'Stores information
                binform.Serialize(fs, ModsActive) 'Stores information
                binform.Serialize(fs, ModsActiveOpt)  'Stores information
                binform.Serialize(fs, ModsEAWVer)  'Stores information
                writer.Close()            ' Close writer!
                fs.Close()            ' Close fs!


            End If
            fs.Close()            ' Close fs!

            ModsSetup()


        End If

    End Sub
    Sub CheckCFGVer(ByVal cfgfilever As Object)
        Console.WriteLine(cfgfilever)
        If cfgfilever = "1.0B" Then
            CFGVersionOk = True
        Else
            CFGVersionOk = False
        End If
    End Sub

    Sub ModsSetup()   'upodates mods catalogs with any new mods
        Dim InSubCata As Boolean
        Dim tmpfi As FileInfo
        Dim modPath As String
        Dim ModsInSub = New ArrayList
        Dim modcount As Double
        Dim CataIndex As Double
        For Each catatname In CataFolders
            modcount = 0
            'NO SUB CAT CODE!
            If CataIsSubCata(CataFolders.IndexOf(catatname)) = "N/A" Then
                Dim filePaths() As String = Directory.GetFiles(appDir & "\mods" & catatname)

                For Each modPath In filePaths   'Loop to run through all the subcats

                    tmpfi = New FileInfo(modPath)
                    Console.WriteLine(tmpfi.Name)

                    If tmpfi.Extension = ".mod" Then
                        modcount += 1
                        modfiles.Add(tmpfi.Name)
                        InSubCata = False
                        ModsInSub.Add(InSubCata)
                        Console.WriteLine("Is a mod")
                    End If
                Next

            Else
                CataIndex = CataFolders.IndexOf(catatname)
                Console.WriteLine(CataIndex)
                CataIndex = CataNames.IndexOf(CataIsSubCata(CataIndex))
                Console.WriteLine(CataIndex)


                Dim filePaths() As String = Directory.GetFiles(appDir & "\mods" & CataFolders(CataIndex) & catatname)

                For Each modPath In filePaths   'Loop to run through all the subcats

                    tmpfi = New FileInfo(modPath)
                    Console.WriteLine(tmpfi.Name)

                    If tmpfi.Extension = ".mod" Then
                        modcount += 1
                        modfiles.Add(tmpfi.Name)
                        InSubCata = True
                        ModsInSub.Add(InSubCata)
                        Console.WriteLine("Is a mod")
                    End If
                Next

            End If
            Console.WriteLine(modcount.ToString)
            For mm = 0 To modcount - 1 Step 1
                If Not ModsFileName.Contains(modfiles(mm)) Then
                    Console.WriteLine(modfiles(mm))
                    ModsFileName.Add(modfiles(mm))
                    If ModsInSub(mm) = True Then
                        ModsCata.Add(CataIsSubCata(CataFolders.IndexOf(catatname)))
                        ModsinSubCata.Add(CataNames(CataFolders.IndexOf(catatname)))
                    Else
                        ModsCata.Add(CataNames(CataFolders.IndexOf(catatname)))
                        ModsinSubCata.Add("N/A")

                    End If

                    ModsActive.Add(False)
                    ModsName.Add("N/A")
                    ModsActiveOpt.Add(-1)
                    ModsEAWVer.Add("N/A")
                    Console.WriteLine("Mod Added")
                Else
                    Console.WriteLine(modfiles(mm))
                    Console.WriteLine("Mod Already Exists")
                End If
            Next
            modfiles.Clear()
            modfiles.TrimToSize()
            ModsInSub.Clear()
            modcount = 0
        Next

        'CHECK OTHER FOLDER
        modcount = 0
        modfiles.Clear()
        modfiles.TrimToSize()
        Dim fPaths() As String = Directory.GetFiles(appDir & "\mods\")

        For Each modPath In fPaths
            tmpfi = New FileInfo(modPath)
            Console.WriteLine(tmpfi.Name)
            If tmpfi.Extension = ".mod" Then
                modcount += 1
                modfiles.Add(tmpfi.Name)
                Console.WriteLine("Is a mod")
            End If
        Next
        Console.WriteLine(modcount.ToString)
        Console.WriteLine("break")
        For mm = 0 To modcount - 1 Step 1
            Console.WriteLine(modfiles(mm))
            If Not ModsFileName.Contains(modfiles(mm)) Then
                ModsFileName.Add(modfiles(mm))
                ModsCata.Add("N/A")
                ModsinSubCata.Add("N/A")
                ModsActive.Add(False)
                ModsName.Add("N/A")
                ModsActiveOpt.Add(-1)
                ModsEAWVer.Add("N/A")
                Console.WriteLine("Mod Added")
            End If
        Next

    End Sub

    Sub ModCheckold()   'upodates mods catalogs with any new mods
        Dim modPath As String
        Dim tmpfi As FileInfo
        Dim modcount As Double
        For Each catatname In CataFolders
            modcount = 0

            If CataIsSubCata(CataFolders.IndexOf(catatname)) = "N/A" Then
                Dim filePaths() As String = Directory.GetFiles(appDir & "\mods" & catatname)

                For Each modPath In filePaths   'Loop to run through all the subcats

                    tmpfi = New FileInfo(modPath)
                    Console.WriteLine(tmpfi.Name)

                    If tmpfi.Extension = ".mod" Then
                        If ModsFileName.Contains(tmpfi.Name) Then
                            Console.WriteLine(".mod still exists!")
                            modcount += 1
                            ModCheck2(tmpfi.Name, catatname)
                        Else
                            Console.WriteLine(".mod file no longer exists!")
                        End If
                    End If
                Next

            Else
                Dim CataIndex As Double
                CataIndex = CataFolders.IndexOf(catatname)
                Console.WriteLine(CataIndex)
                CataIndex = CataNames.IndexOf(CataIsSubCata(CataIndex))
                Console.WriteLine(CataIndex)


                Dim filePaths() As String = Directory.GetFiles(appDir & "\mods" & CataFolders(CataIndex) & catatname)

                For Each modPath In filePaths   'Loop to run through all the subcats

                    tmpfi = New FileInfo(modPath)
                    Console.WriteLine(tmpfi.Name)

                    If tmpfi.Extension = ".mod" Then
                        If ModsFileName.Contains(tmpfi.Name) Then
                            Console.WriteLine(".mod still exists!")
                            modcount += 1
                            ModCheck2(tmpfi.Name, catatname)
                        Else
                            Console.WriteLine(".mod file no longer exists!")
                        End If
                    End If
                Next

            End If
            Console.WriteLine(modcount.ToString)
        Next

        'New way cata code
        modcount = 0
        Dim fPaths() As String = Directory.GetFiles(appDir & "\mods\")

        For Each modPath In fPaths
            tmpfi = New FileInfo(modPath)
            Console.WriteLine(tmpfi.Name)
            If tmpfi.Extension = ".mod" Then
                If ModsFileName.Contains(tmpfi.Name) Then
                    Console.WriteLine(".mod still exists!")
                    modcount += 1
                    ModCheck2(tmpfi.Name, "none")
                Else
                    Console.WriteLine(".mod file no longer exists!")
                End If
            End If
        Next
        Console.WriteLine(modcount.ToString)
        ModsFileName.TrimToSize()
        ModsCata.TrimToSize()
        ModsinSubCata.TrimToSize()
        ModsName.TrimToSize()

    End Sub

#End Region


End Class
