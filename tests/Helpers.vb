<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Sets up the program as modSheep.Main does before the licence check.</summary>
Friend Module Helpers
    Public Sub StartLikeMain()
        UseRegionalSettings = False
        AutoRun = False
        AutoSave = False
        SetRegionalData("en-US")
        CreateDefaultSimulation()
        LastSimName = "Default Lactating Ewe.shp"
    End Sub

    ''' <summary>Starts like Main and shows a new main form, as frmMain.</summary>
    Public Function ShowMain() As frmSheep
        StartLikeMain()
        frmMain = New frmSheep
        frmMain.Show()
        Application.DoEvents()
        Return frmMain
    End Function

    ''' <summary>
    ''' Types Text into Box and leaves it. Without a window manager the form never gets the focus,
    ''' so the Validated event that leaving the box raises is raised here directly.
    ''' </summary>
    Public Sub TypeInto(ByVal Box As TextBox, ByVal Text As String)
        Box.Text = Text
        GetType(Control).GetMethod("OnValidated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Box, New Object() {EventArgs.Empty})
    End Sub

    Public Function NewFeed(ByVal Name As String, ByVal CP As Single) As clsFeed
        Return New clsFeed With {.FeedName = Name, .Category = "Grass Forage", .IntRefNum = "1-00-000", .Forage = 100, .DM = 90, .NDF = 55, .Lignin = 10, .CP = CP,
            .Starch = 20, .Fat = 3, .Ash = 8, .eNDF = 95, .SolP = 30, .NPN = 90, .NDFIP = 20, .ADFIP = 8, .CHO_A = 300, .CHO_B1 = 30, .CHO_B2 = 5,
            .Protein_A = 200, .Protein_B1 = 150, .Protein_B2 = 11, .Protein_B3 = 0.15, .ID_CHO_A = 100, .ID_CHO_B1 = 75, .ID_CHO_B2 = 20,
            .ID_Protein_A = 100, .ID_Protein_B1 = 100, .ID_Protein_B2 = 100, .ID_Protein_B3 = 80, .ID_Fat = 95, .ID_Ash = 50, .Ca = 0.5, .P = 0.25}
    End Function

    ''' <summary>
    ''' Answers the next message box or file dialog by clicking Button, after typing FileName into a
    ''' file dialog; Captions collects the caption of each box answered.
    ''' </summary>
    Public Function AnswerMessages(ByVal Button As String, ByVal Captions As List(Of String), Optional ByVal FileName As String = Nothing) As Timer
        Dim Clicker As New Timer With {.Interval = 100}
        AddHandler Clicker.Tick,
            Sub()
                Dim Forms(Application.OpenForms.Count - 1) As Form
                CType(Application.OpenForms, ICollection).CopyTo(Forms, 0)
                For Each Frm As Form In Forms
                    If Frm.GetType().Name <> "MessageBoxForm" AndAlso Frm.GetType().Name <> "DialogForm" Then Continue For
                    For Each Ctl As Control In Frm.Controls
                        If FileName IsNot Nothing AndAlso TypeOf Ctl Is ComboBox AndAlso CType(Ctl, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then Ctl.Text = FileName
                    Next
                    For Each Ctl As Control In Frm.Controls
                        If TypeOf Ctl Is Button AndAlso Ctl.Text = Button Then
                            Captions.Add(Frm.Text)
                            ' Clicked after this tick, so that a box which the click opens is answered by the next one.
                            Ctl.BeginInvoke(New MethodInvoker(AddressOf CType(Ctl, Button).PerformClick))
                            Return
                        End If
                    Next
                Next
            End Sub
        Clicker.Start()
        Return Clicker
    End Function
End Module
