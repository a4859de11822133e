Module modSheep

    Public frmMain As frmSheep
    Public Sheep As clsSheep
    ''' <summary>
    ''' Major, Minor and Revision are read from the executing assembly's version. Revision takes the
    ''' Build field, not Revision.
    ''' </summary>
    Public Major As Single = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Major
    Public Minor As Single = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Minor
    Public Revision As Single = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Build
    Public AppPath As String = System.Windows.Forms.Application.StartupPath()
    Public AutoSave As Boolean = True
    Public LastDirectory As String = AppPath & "\Simulation Data Files"
    Public ResourceDir As String = AppPath & "\Resources"
    Public AcroReader As String = "N/A"
    Public ShowAdvanced As Boolean = False
    Public LastSimulation As String
    Public UseRumDefAdj As Boolean = True
    Public AutoRun As Boolean = False
    Public Metric As Boolean
    Public UseRegionalSettings As Boolean = True
    Public LanguageSetting As String = "en-US"
    ''' <summary>
    ''' Captured when the module is first initialised, before SetRegionalData changes the thread's
    ''' UI culture.
    ''' </summary>
    Public orgCulture As New Globalization.CultureInfo(Threading.Thread.CurrentThread.CurrentCulture.Name, False)
    Public LastSimName As String
    Public RunningComps As Boolean = False

    'The idea of resource files is just being introduced for this project.  Different languages 
    'can be setup in different satellite language assemblies.  Most users will not utilize this 
    'feature because they have their computer set up to use US English.  To allow the software to 
    'run in US English the primary resource file is hard coded with the objects of the application 
    'also there are constants for text that is returned to a form from a module.  Currently, the
    'resource file has been setup with English messages or Portuguese messages.  Resource files 
    'can be set up for Spanish, etc.  To do this you must retry to find the resource file with the
    'proper culture name before accessing RM.GetString.  From my tests, regional settings do not
    'seem to change if a new Thread is created even though the setting are saved.  This is not written
    'about anywhere that I could find, so it must be a bug, or I did something wrong, not sure.  
    'My solution is to upen the control panel, set the regional setting to Portuguese, save, and restart 
    'the project.  Other languages can be used by doing the same. Actually, if the choice was made to show 
    'all objects in something other than US English the regional setting would not have to be changed, but 
    'all objects in the application would have to be changed manually.  Since the regional setting doesn't to 
    'be changed, it's probably easier this way.
    Public curCulture As Globalization.CultureInfo
    Public RM As Resources.ResourceManager


    Public SettingUp As Boolean = False
    ''' <summary>
    ''' SetRegionalData runs first with the default language, so that RM serves the messages shown
    ''' when the settings or the last simulation cannot be read, and again after the settings are
    ''' loaded, because LanguageSetting and UseRegionalSettings come from the settings file.
    ''' </summary>
    Public Sub Main()
        SetRegionalData(LanguageSetting)
        Try
            LoadDefaultData()
        Catch
            Dim msg As String
            msg = RM.GetString("mainMsg1")
            MsgBox(msg, vbInformation, RM.GetString("mainMsg2"))
            Dim PathAndName As String = AppPath & "\SheepDefaultData.dat"
            CreateDefaultSimulation()
            LastSimulation = AppPath & "\Default Lactating Ewe.shp"
            LastSimName = "Default Lactating Ewe.shp"
            SaveSimulation(LastSimulation)
            SaveDefaultData(PathAndName)
        End Try


        'Set Culture and read the resource file
        SetRegionalData(LanguageSetting)
        Metric = True 'technically, United States units are always used internally

        Dim SplashScreen As New frmSplashScreen
        SplashScreen.ShowDialog()

        'Registration data
        Dim licensevb As New License.clsReg()
        licensevb.intMaxAttempt = 5               'number of attempts at registration of a passcode
        licensevb.intProtectionType = 1           '### 1 - No e-periode.   2 - e-periode min.     3 - e-period date
        licensevb.strProtectionvalue = "10"       '### Min - 10 Evaluations      or yyyymmdd 20040101
        licensevb.strLinkRegistration = "http://registration.example/purchase.htm"  'can be mail, evaal.htm, etc.
        licensevb.strPathname = My.Application.Info.DirectoryPath
        licensevb.strThisApp = "CiaLOT4"          'App Name
        licensevb.strThisSection = "Registration" '[section name] 
        licensevb.intPasscode = 3006              '    Passkey value =999999 if passkey=0 
        licensevb.strApplicationName = "Small Ruminant Nutrition System"
        ' When CheckReg fails, End stops the whole application before the main form is created.
        If licensevb.CheckReg() = True Then
            ' An empty protection value shows no message.
            If licensevb.strProtectionvalue = "" Then
            Else
                Select Case licensevb.intProtectionType
                    Case 1 : MessageBox.Show("Evaluations left: " & licensevb.strProtectionvalue, "Registration")
                    Case 2 : MessageBox.Show("Evaluations days left: " & licensevb.strProtectionvalue, "Registration")
                    Case 3 : MessageBox.Show("Deadline was reached: " & licensevb.strProtectionvalue, "Registration")
                    Case Else : MessageBox.Show("Registration failed", "Registration")
                End Select
            End If
        Else
            MessageBox.Show("Evaluation period has expired! Please register your software.", "Registration")
            End
        End If
        'Registration ends

        '	Start with Default Sheep
        frmMain = New frmSheep
        ' ShowDialog returns only when the form closes, so the calls below run after that.
        frmMain.ShowDialog()
        frmMain.SetUpInputs()
        frmMain.SetUpFeeds(0)
        frmMain.SetUpRation(1)
        frmMain.tbcInputs.SelectedTab = frmMain.tbpInputs
        frmMain.CurrentTab = "Inputs"

    End Sub

    ''' <summary>
    ''' With UseRegionalSettings set, the Language argument is ignored and the thread's current
    ''' culture is used.
    ''' </summary>
    Public Sub SetRegionalData(ByVal Language As String)
        '	This sets the regional data and reads resource files

        If UseRegionalSettings Then
            'the CultureInfo below can be used to change language settings, etc.
            curCulture = New Globalization.CultureInfo(Threading.Thread.CurrentThread.CurrentCulture.Name, False)
        Else
            curCulture = New Globalization.CultureInfo(Language, False)
        End If
        'the  Thread below can be used to change language settings, etc.
        Threading.Thread.CurrentThread.CurrentUICulture = curCulture

        'ResourceDir should point to the executable's directory, not /Resources 
        'to read Externarl language resrouces, etc.  Set to /Resources if we 
        'switch to one resource file, or if satelite in the /Resources directory
        'is used
        RM = Resources.ResourceManager.CreateFileBasedResourceManager("SRNS", ResourceDir, Nothing)

    End Sub


    ''' <summary>
    ''' Without a settings file, it creates and saves the default lactating ewe and a new settings
    ''' file. Otherwise it loads the settings and then the last simulation, falling back to the
    ''' default for each step on its own.
    ''' </summary>
    Public Sub LoadDefaultData()
        Dim PathAndName As String = AppPath & "\SheepDefaultData.dat"
        If Not IO.File.Exists(PathAndName) Then
            CreateDefaultSimulation()
            LastSimulation = AppPath & "\Default Lactating Ewe.shp"
            LastSimName = "Default Lactating Ewe.shp"
            SaveSimulation(LastSimulation)
            SaveDefaultData(PathAndName)
        Else
            Dim msg As String
            Try
                LoadDefaultData(PathAndName)
            Catch
                msg = RM.GetString("ldMsg1")
                MsgBox(msg, vbInformation, RM.GetString("ldMsg2"))
                CreateDefaultSimulation()
                LastSimulation = AppPath & "\Default Lactating Ewe.shp"
                LastSimName = "Default Lactating Ewe.shp"
                SaveSimulation(LastSimulation)
                SaveDefaultData(PathAndName)
            End Try
            Try
                LoadSimulation(LastSimulation)
            Catch
                msg = RM.GetString("ldMsg3")
                MsgBox(msg, vbInformation, RM.GetString("ldMsg4"))
                CreateDefaultSimulation()
                LastSimulation = AppPath & "\Default Lactating Ewe.shp"
                LastSimName = "Default Lactating Ewe.shp"
                SaveSimulation(LastSimulation)
                SaveDefaultData(PathAndName)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Reads nine lines in the order SaveDefaultData writes them. If a line cannot be converted,
    ''' reading stops there, fields already read keep their new values, and the rest keep their
    ''' defaults.
    ''' </summary>
    Public Sub LoadDefaultData(ByVal PathAndName As String)
        Dim FS As New IO.FileStream(PathAndName, IO.FileMode.Open)
        Dim SR As New IO.StreamReader(FS)
        Try
            LastSimulation = SR.ReadLine
            LastDirectory = SR.ReadLine
            LastSimName = SR.ReadLine

            ' Reads back the "True"/"False" text that CStr writes for a Boolean.
            AutoSave = CBool(SR.ReadLine)
            AutoRun = CBool(SR.ReadLine)
            UseRumDefAdj = CBool(SR.ReadLine)
            UseRegionalSettings = CBool(SR.ReadLine)
            LanguageSetting = SR.ReadLine
            AcroReader = SR.ReadLine
        Catch
            SR.Close()
            FS.Close()
            Exit Sub
        End Try

        SR.Close()
        FS.Close()

    End Sub

    ''' <summary>
    ''' Any change to the line order here must also be made in LoadDefaultData.
    ''' </summary>
    Public Sub SaveDefaultData(ByVal PathAndName As String)
        Dim FS As New IO.FileStream(PathAndName, IO.FileMode.Create)
        Dim SW As New IO.StreamWriter(FS)

        SW.WriteLine(LastSimulation)
        SW.WriteLine(LastDirectory)
        SW.WriteLine(LastSimName)
        SW.WriteLine(CStr(AutoSave))
        SW.WriteLine(CStr(AutoRun))
        SW.WriteLine(CStr(UseRumDefAdj))
        SW.WriteLine(CStr(UseRegionalSettings))
        SW.WriteLine(LanguageSetting)
        SW.WriteLine(AcroReader)

        SW.Close()
        FS.Close()
    End Sub

    ''' <summary>
    ''' Swaps the decimal separator in a simulation file so it can be read on a machine with the
    ''' other regional format. Every "." or "," with a digit on each side is swapped, so "12.5"
    ''' becomes "12,5" and "3,25" becomes "3.25" in either direction; ToAm only picks the file
    ''' suffix and the prompt.
    ''' </summary>
    Public Sub ConvertSimDataFile(ByVal PathAndName As String, ByVal ToAm As Boolean)
        Dim Buffer() As Char
        'Change , to . and crate .am, and back to .us
        Dim msg As String
        Dim CurChar, PrevChar, NextChar As Char
        Dim SW As IO.StreamWriter
        Dim SimFile As String
        Dim Extension As String
        If ToAm Then
            Extension = " (US)"
            msg = RM.GetString("csdMsg1")
        Else
            Extension = " (EU)"
            msg = RM.GetString("csdMsg2")
        End If

        'create output (changes scomething like filename.shp to filename (US).shp or filename.shp)
        If Right(PathAndName, 4) = ".shp" Then
            ' Adds the suffix before the extension, so "ewe.shp" becomes "ewe (US).shp". The
            ' ".shp" check is case-sensitive.
            SimFile = Left(PathAndName, Len(PathAndName) - 4) & Extension & ".shp"
        Else
            MsgBox(RM.GetString("csdMsg3"), MsgBoxStyle.OkOnly, RM.GetString("csdMsg4"))
            Exit Sub
        End If

        'open filestreams
        Dim FS As New IO.FileStream(PathAndName, IO.FileMode.Open) 'open exisitng file
        Dim SR As New IO.StreamReader(FS)
        ' FileMode.Create overwrites an earlier converted file of the same name.
        Dim FS2 As New IO.FileStream(SimFile, IO.FileMode.Create) 'create new file with Extension
        SW = New IO.StreamWriter(FS2)

        'change all '.' and ',' 
        ReDim Buffer(0)
        ' The first character has no left neighbour, so it is copied unchanged.
        SR.Read(Buffer, 0, 1)
        PrevChar = Buffer(0)
        SW.Write(PrevChar)

        While SR.Peek <> -1
            SR.Read(Buffer, 0, 1)
            CurChar = Buffer(0)
            If SR.Peek() <> -1 Then NextChar = Chr(SR.Peek()) 'It could read at ano
            If CurChar = "." Then
                If IsNumeric(PrevChar) AndAlso IsNumeric(NextChar) Then
                    SW.Write(",")
                Else
                    SW.Write(CurChar)
                End If
            ElseIf CurChar = "," Then
                If IsNumeric(PrevChar) AndAlso IsNumeric(NextChar) Then
                    SW.Write(".")
                Else
                    SW.Write(CurChar)
                End If
            Else
                SW.Write(CurChar)
            End If
            PrevChar = CurChar
        End While

        'cleanup
        SR.Close()
        SW.Close()

        Dim result As MsgBoxResult
        result = MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, RM.GetString("csdMsg5"))
        If result = MsgBoxResult.Yes Then
            LoadSimulation(SimFile)

            Dim FI As New IO.FileInfo(SimFile)
            LastDirectory = FI.DirectoryName
            LastSimName = FI.Name

            ' Rebuilt from FileInfo so LastSimulation holds the full path of the converted file.
            LastSimulation = LastDirectory & "\" & LastSimName
            frmMain.Text = RM.GetString("csdMsg6") & LastSimName
            frmMain.SetUpSheep()

        End If

    End Sub

    ''' <summary>
    ''' Replaces the global Sheep with the contents of the file. A missing file leaves the default
    ''' ewe in Sheep instead; so does a read or parse error, which is then thrown on to the caller.
    ''' LastSimulation is not changed.
    ''' </summary>
    Public Sub LoadSimulation(ByVal PathAndName As String)
        Dim FD As clsFeed
        Dim FS As IO.FileStream = Nothing
        Dim Qty As Single
        Dim SR As IO.StreamReader
        Dim i, NumFeeds As Integer
        Try
            If Not IO.File.Exists(PathAndName) Then
                'make default sheep
                CreateDefaultSimulation()
                Exit Sub
            End If
            FS = New IO.FileStream(PathAndName, IO.FileMode.Open)
            SR = New IO.StreamReader(FS)

            Sheep = New clsSheep
            With Sheep
                .AnimalType = SR.ReadLine 'Animal Type
                .Age = CSng(SR.ReadLine)
                .SBW = CSng(SR.ReadLine)
                .FBW = CSng(SR.ReadLine)
                .BCS = CSng(SR.ReadLine)
                .SRWat25 = CSng(SR.ReadLine)
                .F = CInt(SR.ReadLine)
                .DaysPreg = CInt(SR.ReadLine)
                .Wc = CInt(SR.ReadLine)
                .Yn = CSng(SR.ReadLine)
                .PP = CSng(SR.ReadLine)
                .PQ = CSng(SR.ReadLine)
                .Wool = CSng(SR.ReadLine)
                .Tc = CSng(SR.ReadLine)
                .Tp = CSng(SR.ReadLine)
                .Wind = CInt(SR.ReadLine)
                .Rainfall = CInt(SR.ReadLine)
                .HDist = CSng(SR.ReadLine)
                .VDist = CSng(SR.ReadLine)
                .FOM_Mode = CInt(SR.ReadLine)
                NumFeeds = CInt(SR.ReadLine)
                .Ration.Clear()
                If NumFeeds > 0 Then
                    ' Each feed takes 35 lines, in the order SaveFeed writes them.
                    For i = 0 To NumFeeds - 1
                        FD = LoadFeed(SR)
                        .AddFeedToRation(FD, 0, -1)
                    Next i
                End If
                .QtyFed.Clear()
                ' The number of quantities read is NF as it stands after the feeds are added, not
                ' NumFeeds.
                If .NF > 0 Then
                    For i = 0 To .NF - 1
                        Qty = CSng(SR.ReadLine)
                        .QtyFed.Add(Qty)
                    Next
                End If

            End With
            SR.Close()
            FS.Close()
        Catch ex As Exception
            If Not IsNothing(FS) Then FS.Close()
            CreateDefaultSimulation()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Advances the caller's reader by exactly 35 lines. The field order must stay identical to
    ''' SaveFeed.
    ''' </summary>
    Public Function LoadFeed(ByRef SR As IO.StreamReader) As clsFeed
        Dim Fd As New clsFeed
        With Fd
            .FeedName = SR.ReadLine
            .Category = SR.ReadLine
            .IntRefNum = SR.ReadLine
            .Cost = CSng(SR.ReadLine)
            .Forage = CSng(SR.ReadLine)
            .DM = CSng(SR.ReadLine)
            .NDF = CSng(SR.ReadLine)
            .Lignin = CSng(SR.ReadLine)
            .CP = CSng(SR.ReadLine)
            .Starch = CSng(SR.ReadLine)
            .Fat = CSng(SR.ReadLine)
            .Ash = CSng(SR.ReadLine)
            .eNDF = CSng(SR.ReadLine)
            .SolP = CSng(SR.ReadLine)
            .NPN = CSng(SR.ReadLine)
            .NDFIP = CSng(SR.ReadLine)
            .ADFIP = CSng(SR.ReadLine)
            .CHO_A = CSng(SR.ReadLine)
            .CHO_B1 = CSng(SR.ReadLine)
            .CHO_B2 = CSng(SR.ReadLine)
            .Protein_A = CSng(SR.ReadLine)
            .Protein_B1 = CSng(SR.ReadLine)
            .Protein_B2 = CSng(SR.ReadLine)
            .Protein_B3 = CSng(SR.ReadLine)
            .ID_CHO_A = CSng(SR.ReadLine)
            .ID_CHO_B1 = CSng(SR.ReadLine)
            .ID_CHO_B2 = CSng(SR.ReadLine)
            .ID_Protein_A = CSng(SR.ReadLine)
            .ID_Protein_B1 = CSng(SR.ReadLine)
            .ID_Protein_B2 = CSng(SR.ReadLine)
            .ID_Protein_B3 = CSng(SR.ReadLine)
            .ID_Fat = CSng(SR.ReadLine)
            .ID_Ash = CSng(SR.ReadLine)
            .Ca = CSng(SR.ReadLine)
            .P = CSng(SR.ReadLine)
        End With
        Return Fd
    End Function

    ''' <summary>
    ''' The line order must match LoadSimulation exactly. Numbers are written with the current
    ''' culture's decimal separator, and that is why files may need ConvertSimDataFile on a machine
    ''' with other regional settings.
    ''' </summary>
    Public Sub SaveSimulation(ByVal PathAndName As String)
        Dim FS As New IO.FileStream(PathAndName, IO.FileMode.Create)
        Dim SW As New IO.StreamWriter(FS)
        Dim Qty As Integer
        Dim FD As clsFeed

        With Sheep
            SW.WriteLine(.AnimalType)
            SW.WriteLine(.Age)
            SW.WriteLine(.SBW)
            SW.WriteLine(.FBW)
            SW.WriteLine(.BCS)
            SW.WriteLine(.SRWat25)
            SW.WriteLine(.F)
            SW.WriteLine(.DaysPreg)
            SW.WriteLine(.Wc)
            SW.WriteLine(.Yn)
            SW.WriteLine(.PP)
            SW.WriteLine(.PQ)
            SW.WriteLine(.Wool)
            SW.WriteLine(.Tc)
            SW.WriteLine(.Tp)
            SW.WriteLine(.Wind)
            SW.WriteLine(.Rainfall)
            SW.WriteLine(.HDist)
            SW.WriteLine(.VDist)
            ' Written as an integer because LoadSimulation reads it back with CInt.
            SW.WriteLine(CInt(.FOM_Mode))
            ' The loader reads this count of feeds and then this many quantities. The file only
            ' loads back in step when NF equals the number of feeds in Ration and also equals
            ' QtyFed.Count.
            SW.WriteLine(.NF)
            For Each FD In .Ration
                SaveFeed(SW, FD)
            Next
            For Qty = 0 To .QtyFed.Count - 1
                SW.WriteLine(.QtyFed(Qty))
            Next
        End With

        SW.Close()
        FS.Close()
    End Sub

    Public Sub SaveFeed(ByRef SW As IO.StreamWriter, ByVal Fd As clsFeed)
        With Fd
            SW.WriteLine(.FeedName)
            SW.WriteLine(.Category)
            SW.WriteLine(.IntRefNum)
            SW.WriteLine(.Cost)
            SW.WriteLine(.Forage)
            SW.WriteLine(.DM)
            SW.WriteLine(.NDF)
            SW.WriteLine(.Lignin)
            SW.WriteLine(.CP)
            SW.WriteLine(.Starch)
            SW.WriteLine(.Fat)
            SW.WriteLine(.Ash)
            SW.WriteLine(.eNDF)
            SW.WriteLine(.SolP)
            SW.WriteLine(.NPN)
            SW.WriteLine(.NDFIP)
            SW.WriteLine(.ADFIP)
            SW.WriteLine(.CHO_A)
            SW.WriteLine(.CHO_B1)
            SW.WriteLine(.CHO_B2)
            SW.WriteLine(.Protein_A)
            SW.WriteLine(.Protein_B1)
            SW.WriteLine(.Protein_B2)
            SW.WriteLine(.Protein_B3)
            SW.WriteLine(.ID_CHO_A)
            SW.WriteLine(.ID_CHO_B1)
            SW.WriteLine(.ID_CHO_B2)
            SW.WriteLine(.ID_Protein_A)
            SW.WriteLine(.ID_Protein_B1)
            SW.WriteLine(.ID_Protein_B2)
            SW.WriteLine(.ID_Protein_B3)
            SW.WriteLine(.ID_Fat)
            SW.WriteLine(.ID_Ash)
            SW.WriteLine(.Ca)
            SW.WriteLine(.P)
        End With
    End Sub

    ''' <summary>
    ''' Shared fallback for every load failure. It replaces the global Sheep with a new "Lactating
    ''' Ewe".
    ''' </summary>
    Public Sub CreateDefaultSimulation()
        Sheep = New clsSheep("Lactating Ewe")
    End Sub

End Module
