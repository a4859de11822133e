' Lets the user pick feeds from one of three Jet (.mdb) feed-library databases and add them to the
' current ration. Choosing a library in the combo box sets LibName and fills eight category list
' boxes from the FeedLibrary table. Each selection change in any list queries the selected names
' again and shows their full nutrient values in a grid. The Add button runs the same query, turns
' each row into a clsFeed and adds the feeds not already in the ration. The connection, adapter
' and dataset fields are rebuilt by each of these paths, and every query depends on LibName having
' been set by the combo handler first.
Imports C1.Win.C1FlexGrid
Imports System.Collections
Imports System.Data.OleDb

Public Class frmAddFeeds
    ''' <summary>
    ''' Folder under the application's startup directory that holds the library files; LibName is
    ''' appended to it to form the full database path.
    ''' </summary>
    Dim LibPath As String = Application.StartupPath + "\Feed Library"
    ''' <summary>
    ''' Combo text plus ".mdb", assigned only in cboFeedLibrary_SelectedIndexChanged; every query
    ''' method reads it to choose the database file.
    ''' </summary>
    Private LibName As String
    Private LibString As String
    ''' <summary>
    ''' Connection, adapter, builder and dataset are shared by the three query paths, and each path
    ''' overwrites them with new objects instead of reusing the previous ones.
    ''' </summary>
    Private ConnString As String                'ADO Connection String
    Private Password As String
    Private CN As OleDbConnection               'ADO Data Connection
    Private DA As OleDbDataAdapter              'ADO Data Adapter
    Private CB As OleDbCommandBuilder           'ADO Comamnd Builder
    Private DS As DataSet                       'ADO Data Set

    ''' <summary>
    ''' Fills the library choices and the localized captions; the feed lists themselves are only
    ''' filled when the combo's SelectedIndexChanged handler calls SetUpFeedLists.
    ''' </summary>
    Private Sub frmAddFeeds_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With cboFeedLibrary
            .Items.Clear()
            .Items.Add("CNCPS Feed Library")
            .Items.Add("CNCPS Tropical Feed Library")
            .Items.Add("CNCPS User-Created Feeds")
            .Text = "CNCPS Feed Library"
        End With

        'Set up labels
        Me.Text = RM.GetString("afTitle")
        lblGrassForages.Text = RM.GetString("afGrassForages")
        lblLegumeForages.Text = RM.GetString("afLegumeForages")
        lblGrainForages.Text = RM.GetString("afGrainTypeForages")
        lblEnergyConcs.Text = RM.GetString("afEnergyConcs")
        lblProteinConcs.Text = RM.GetString("afProteinConcs")
        lblByProducts.Text = RM.GetString("afByProducts")
        lblMinerals.Text = RM.GetString("afMinerals")
        lblCommercial.Text = RM.GetString("afCommercial")
        lblFeedLibrary.Text = RM.GetString("afFeedLibrary")
        btnAddFeeds.Text = RM.GetString("afAddFeeds")
        btnCancel.Text = RM.GetString("afCancel")

        ' The grid stays hidden until ShowFeeds has at least one selected feed to display.
        grdFeedData.Visible = False
    End Sub

    ''' <summary>
    ''' Reads the selected feed names from every list, fetches their full records, and adds each one
    ''' to the ration unless a feed with the same name is already there. The main form is refreshed
    ''' afterwards.
    ''' </summary>
    Private Sub btnAddFeeds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFeeds.Click
        Dim SelectedFeed As String
        Dim Feed As clsFeed
        Dim Feeds As ArrayList = New ArrayList

        'Find which feeds are selected
        For Ctr As Integer = 0 To Me.Controls.Count - 1
            ' The test is an exact type match against the form's direct children, so a ListBox
            ' placed inside a panel, or a subclass of ListBox, would not be scanned.
            If Me.Controls(Ctr).GetType Is GetType(ListBox) Then
                Dim ListSelected As ListBox = CType(Controls.Item(Ctr), ListBox)
                ' The lists hold only feed-name strings, so each selected item can be treated as a
                ' String. Selections from several category lists are gathered into one array.
                For Each SelectedFeed In ListSelected.SelectedItems       'Recursively move through selecetd items
                    Feeds.Add(SelectedFeed)                               'and add them to the selected feeds array
                Next
            End If
        Next

        'Exit if no feeds are selected
        If IsNothing(Feeds) OrElse Feeds.Count = 0 Then
            Me.Close()
            Exit Sub
        End If

        'Build the database SQL Search Command String from the feed selections
        Dim CmdStr As String = "Select * From FeedLibrary Where"
        For I As Integer = 0 To Feeds.Count - 1

            If I < Feeds.Count - 1 Then         'Append to all but the last Feed name.
                CmdStr = CmdStr & "[Feed Name] = ? OR "
            Else
                CmdStr = CmdStr & "[Feed Name] = ?"
            End If
        Next

        'Set up database Connection String
        LibString = LibPath & "\" & LibName
        ' The user-created library uses a different database password from the other two
        ' libraries, so the password is chosen by comparing the file name.
        If LibName = "CNCPS User-Created Feeds.mdb" Then
            Password = ""
        Else
            Password = "YOUR_DB_PASSWORD"
        End If

        ' The Jet 4.0 provider reads the password from the connection string, and the value is
        ' wrapped in double quotes there.
        ConnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & LibString & _
                     ";Jet OLEDB:Database Password=""" & Password & """;"

        'Set Adapters and Datasets
        CN = New OleDbConnection(ConnString)
        DA = New OleDbDataAdapter(CmdStr, CN)
        'Pass the feed names as query parameters
        For I As Integer = 0 To Feeds.Count - 1
            ' OleDb text commands bind parameters by position, not by name, so the values must be
            ' added in the same order as the "?" markers; the "@Feed" names only keep the
            ' parameters distinct.
            DA.SelectCommand.Parameters.AddWithValue("@Feed" & I, Feeds.Item(I))
        Next
        CB = New OleDbCommandBuilder(DA)
        DS = New DataSet
        ' FillSchema gives the table its source column types and key before Fill loads the
        ' matching rows into it.
        DA.FillSchema(DS, SchemaType.Source, "FeedLibrary")

        CN.Open()
        DA.Fill(DS, "FeedLibrary")
        CN.Close()

        'Add the selected feed to the ration
        Dim DT As DataTable = DS.Tables("FeedLibrary")

        ' One clsFeed is built for each matching row. If the library held two rows with the same
        ' name, both would be read, but the ration check below would add only the first.
        For RowCtr As Integer = 0 To DT.Rows.Count - 1
            Feed = New clsFeed
            With Feed

                ' Only the numeric columns pass through CheckNull. Name, category and IFN are
                ' assigned as read from the row.
                .FeedName = DT.Rows(RowCtr)("Feed Name")
                .RdOnly = False
                .Category = DT.Rows(RowCtr)("Category")
                .IntRefNum = DT.Rows(RowCtr)("IFN")
                ' CheckNull turns a database null into 0, so a missing analysis value enters the
                ' ration as zero rather than as an empty value.
                .Cost = CheckNull(DT.Rows(RowCtr)("Cost ($/Ton)"))
                .Forage = CheckNull(DT.Rows(RowCtr)("Forage (%DM)"))
                .DM = CheckNull(DT.Rows(RowCtr)("DM (%AF)"))
                .NDF = CheckNull(DT.Rows(RowCtr)("NDF (%DM)"))
                .Lignin = CheckNull(DT.Rows(RowCtr)("Lignin (%NDF)"))
                .CP = CheckNull(DT.Rows(RowCtr)("CP (%DM)"))
                .Starch = CheckNull(DT.Rows(RowCtr)("Starch (%NSC)"))
                .Fat = CheckNull(DT.Rows(RowCtr)("Fat (%DM)"))
                .Ash = CheckNull(DT.Rows(RowCtr)("Ash (%DM)"))
                .eNDF = CheckNull(DT.Rows(RowCtr)("eNDF (%NDF)"))

                ' The protein-fraction, rate (%/hr), digestibility (ID-) and mineral columns
                ' follow the same null-to-zero rule. Column names must match the table exactly, or
                ' the row lookup fails.
                .SolP = CheckNull(DT.Rows(RowCtr)("Sol-P (%CP)"))
                .NPN = CheckNull(DT.Rows(RowCtr)("NPN (%Sol-P)"))
                .NDFIP = CheckNull(DT.Rows(RowCtr)("NDFIP (%CP)"))
                .ADFIP = CheckNull(DT.Rows(RowCtr)("ADFIP (%CP)"))
                .CHO_A = CheckNull(DT.Rows(RowCtr)("CHO-A (%/hr)"))
                .CHO_B1 = CheckNull(DT.Rows(RowCtr)("CHO-B1 (%/hr)"))
                .CHO_B2 = CheckNull(DT.Rows(RowCtr)("CHO-B2 (%/hr)"))
                .Protein_A = CheckNull(DT.Rows(RowCtr)("Protein-A (%/hr)"))
                .Protein_B1 = CheckNull(DT.Rows(RowCtr)("Protein-B1 (%/hr)"))
                .Protein_B2 = CheckNull(DT.Rows(RowCtr)("Protein-B2 (%/hr)"))
                .Protein_B3 = CheckNull(DT.Rows(RowCtr)("Protein-B3 (%/hr)"))
                .ID_CHO_A = CheckNull(DT.Rows(RowCtr)("ID-CHO-A (%)"))
                .ID_CHO_B1 = CheckNull(DT.Rows(RowCtr)("ID-CHO-B1 (%)"))
                .ID_CHO_B2 = CheckNull(DT.Rows(RowCtr)("ID-CHO-B2 (%)"))
                .ID_Protein_A = CheckNull(DT.Rows(RowCtr)("ID-Protein-A (%)"))
                .ID_Protein_B1 = CheckNull(DT.Rows(RowCtr)("ID-Protein-B1 (%)"))
                .ID_Protein_B2 = CheckNull(DT.Rows(RowCtr)("ID-Protein-B2 (%)"))
                .ID_Protein_B3 = CheckNull(DT.Rows(RowCtr)("ID-Protein-B3 (%)"))
                .ID_Fat = CheckNull(DT.Rows(RowCtr)("ID-Fat (%)"))
                .ID_Ash = CheckNull(DT.Rows(RowCtr)("ID-Ash (%)"))
                .Ca = CheckNull(DT.Rows(RowCtr)("Ca (%)"))
                .P = CheckNull(DT.Rows(RowCtr)("P (%)"))

            End With

            'Only add a feed to the ration if it is not already there
            If Not Sheep.RationContains(Feed.FeedName) Then
                Sheep.AddFeedToRation(Feed, 0, -1)               'Add the selected feed to the ration
            End If

        Next
        DT = Nothing

        ' This form closes first, and only then does the main form rebuild its feed display from
        ' the updated ration.
        Me.Close()

        frmMain.SetUpFeeds(0)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reloads every category list from the library named by LibName. Because the lists are cleared
    ''' only after the connection has opened, a failed open shows the exception text and leaves the
    ''' previous library's names in place.
    ''' </summary>
    Public Sub SetUpFeedLists()
        'Set up general feed variables
        Dim FeedCategory As String, FeedName As String
        LibString = LibPath & "\" & LibName
        If LibName = "CNCPS User-Created Feeds.mdb" Then
            Password = ""
        Else
            Password = "YOUR_DB_PASSWORD"
        End If

        ConnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & LibString & _
                     ";Jet OLEDB:Database Password=""" & Password & """;"
        CN = New OleDbConnection

        CN.ConnectionString = ConnString

        Try
            CN.Open()
        Catch ex As Exception
            MsgBox(ex.ToString)
            Exit Sub
        End Try

        ' The whole table is read here because every feed name is needed to fill the lists; the
        ' full nutrient columns are fetched later, only for the selected names.
        DA = New OleDbDataAdapter("Select * From FeedLibrary", CN)
        CB = New OleDbCommandBuilder(DA)
        DS = New DataSet

        DA.Fill(DS, "FeedLibrary")
        CN.Close()

        'Clear the feed lists
        For Ctr As Integer = 0 To Me.Controls.Count - 1
            If Me.Controls(Ctr).GetType Is GetType(ListBox) Then
                Dim FeedList As ListBox = CType(Controls.Item(Ctr), ListBox)
                FeedList.Items.Clear()
            End If
        Next

        'Move through the database to add feeds to the List Boxes
        Dim DT As DataTable = DS.Tables("FeedLibrary")
        For RowCtr As Integer = 0 To DT.Rows.Count - 1
            FeedCategory = DT.Rows(RowCtr)("Category")
            FeedName = DT.Rows(RowCtr)("Feed Name")
            ' The category text must match one of these eight strings exactly; a row with any
            ' other category appears in no list and so cannot be selected.
            Select Case FeedCategory
                Case "By-Product Feed"
                    lstByProductFeeds.Items.Add(FeedName)
                Case "Commercial Feed"
                    lstCommercialFeeds.Items.Add(FeedName)
                Case "Energy Concentrate"
                    lstEnergyConcentrates.Items.Add(FeedName)
                Case "Grain Type Forage"
                    lstGrainForages.Items.Add(FeedName)
                Case "Grass Forage"
                    lstGrassForages.Items.Add(FeedName)
                Case "Legume Forage"
                    lstLegumeForages.Items.Add(FeedName)
                Case "Mineral"
                    lstMinerals.Items.Add(FeedName)
                Case "Protein Concentrate"
                    lstProteinConcentrates.Items.Add(FeedName)
            End Select
        Next
        DT = Nothing
    End Sub

    Private Sub cboFeedLibrary_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFeedLibrary.SelectedIndexChanged
        ' Changing the library rebuilds the file name and refills all lists, which also drops any
        ' current selections.
        LibName = cboFeedLibrary.Text & ".mdb"
        SetUpFeedLists()
    End Sub

    ''' <summary>
    ''' Shows one grid row per selected feed, below a header row. The column order set in the header
    ''' block must match the order in which values are written for each feed.
    ''' </summary>
    Private Sub ShowFeeds(ByVal Feeds As ArrayList)
        'Setup variables
        Dim Feed As clsFeed
        Dim Ctr As Integer = 0
        Dim Col As Integer = 0

        'Quit if no feeds are selected
        If IsNothing(Feeds) OrElse Feeds.Count = 0 Then
            grdFeedData.Visible = False
            Exit Sub
        End If

        'Setup the grid
        With Me.grdFeedData
            .Visible = False        'Disable screen updating while the grid is being setup
            ' The grid has 35 columns: name, category and IFN, followed by 32 numeric fields.
            ' Adding a displayed field means raising this count and adding both a header and a
            ' value in the same position.
            .Cols.Count = 35        'Force update of number of rows/columns in grid
            ' One extra row is reserved for the headers; for example, three selected feeds give a
            ' four-row grid.
            .Rows.Count = Feeds.Count + 1
            .Rows.Fixed = 1
            ' The fixed first column keeps the feed name visible while the numeric columns scroll
            ' sideways.
            .Cols.Fixed = 1
        End With

        'Set up headers
        Col = 0
        ' Header captions come from "fd" resource keys and are written left to right into row 0.
        grdFeedData(0, Col) = RM.GetString("fdFeedName")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdCategory")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdIFN")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdCost")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdForage")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdDM")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdNDF")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdLignin")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdCP")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdStarch")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdFat")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdAsh")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdeNDF")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdSolP")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdNPN")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdNDFIP")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdADFIP")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdCA")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdCB1")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdCB2")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdPA")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdPB1")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdPB2")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdPB3")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdCA_ID")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdCB1_ID")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdCB2_ID")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdPA_ID")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdPB1_ID")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdPB2_ID")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdPB3_ID")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdFat_ID")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdAsh_ID")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdCalcium")
        Col += 1
        grdFeedData(0, Col) = RM.GetString("fdPhosphorus")
        Col += 1

        'Move through the selected feeds and add the data to the grid
        Ctr = 1
        For Each Item As Object In Feeds
            Feed = CType(Item, clsFeed)
            Col = 0
            Me.grdFeedData(Ctr, Col) = Feed.FeedName
            Col += 1
            Dim Category As String = ""
            ' Database category strings are replaced with localized labels; a category not listed
            ' here leaves the cell blank.
            Select Case Feed.Category
                Case "Grass Forage"
                    Category = RM.GetString("fdGrassForage")
                Case "Grain Type Forage"
                    Category = RM.GetString("fdGrainForage")
                Case "Legume Forage"
                    Category = RM.GetString("fdLegumeForage")
                Case "Energy Concentrate"
                    Category = RM.GetString("fdEnergyConc")
                Case "Protein Concentrate"
                    Category = RM.GetString("fdProteinConc")
                Case "By-Product Feed"
                    Category = RM.GetString("fdByProduct")
                Case "Commercial Feed"
                    Category = RM.GetString("fdCommercial")
                Case "Mineral"
                    Category = RM.GetString("fdMineral")
            End Select
            Me.grdFeedData(Ctr, Col) = Category
            Col += 1
            ' An empty reference number is shown as the literal text "None".
            If Feed.IntRefNum <> "" Then
                Me.grdFeedData(Ctr, Col) = Feed.IntRefNum
            Else
                Me.grdFeedData(Ctr, Col) = "None"
            End If
            Col += 1
            ' Each numeric value is shown with the "Fixed" named format, which uses two decimal
            ' places, so 12.5 appears as 12.50.
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.Cost), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.Forage), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.DM), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.NDF), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.Lignin), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.CP), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.Starch), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.Fat), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.Ash), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.eNDF), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.SolP), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.NPN), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.NDFIP), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.ADFIP), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.CHO_A), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.CHO_B1), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.CHO_B2), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.Protein_A), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.Protein_B1), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.Protein_B2), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.Protein_B3), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.ID_CHO_A), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.ID_CHO_B1), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.ID_CHO_B2), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.ID_Protein_A), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.ID_Protein_B1), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.ID_Protein_B2), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.ID_Protein_B3), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.ID_Fat), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.ID_Ash), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.Ca), "Fixed")
            Col += 1
            Me.grdFeedData(Ctr, Col) = Format(CStr(Feed.P), "Fixed")
            Col += 1

            Ctr += 1        'Move to next grid row
        Next

        'Prepare grid for showing data by extending the last column and sizing the columns
        With Me.grdFeedData
            ' The last column stretches to fill the remaining width, and the other columns are
            ' sized to fit their contents.
            .ExtendLastCol = True
            .AutoSizeCols()
        End With

        'Calculate grid's height
        Dim CurrHeight As Long = 0
        Dim Ctr2 As Integer = 0
        With Me.grdFeedData
            For Ctr2 = 0 To .Rows.Count - 1
                If .Rows(Ctr2).Height = -1 Then
                    CurrHeight = CurrHeight + .Rows.DefaultSize
                Else
                    CurrHeight = CurrHeight + .Rows(Ctr2).Height
                End If
            Next Ctr2
        End With

        CurrHeight = CurrHeight + (Me.grdFeedData.Rows.DefaultSize)

        ' The grid grows to 1.01 times the summed height (85 becomes 85.85), but its bottom is
        ' kept 15 pixels above the Add button. Otherwise the grid is cut to that limit and
        ' scrolls.
        If Me.grdFeedData.Top + CurrHeight * 1.01 < btnAddFeeds.Top - 15 Then
            Me.grdFeedData.Height = CurrHeight * 1.01
        Else
            Me.grdFeedData.Height = btnAddFeeds.Top - 15 - Me.grdFeedData.Top
        End If
        ' Area below the last row is painted white, and the grid is shown only once sizing is
        ' finished.
        Me.grdFeedData.Styles.EmptyArea.BackColor = Color.White
        Me.grdFeedData.Visible = True

    End Sub

    ''' <summary>
    ''' Runs the same selection scan and parameterized query as the Add button, but returns the
    ''' built clsFeed objects instead of adding them to the ration. With no selection it hides the
    ''' grid and returns Nothing, which ShowFeeds treats like an empty list.
    ''' </summary>
    Private Function SelectedFeeds() As ArrayList
        Dim SelectedFeed As String
        Dim Feed As clsFeed
        Dim Feeds As ArrayList = New ArrayList
        ' Feeds holds the selected name strings, while TempFeed collects the clsFeed objects that
        ' are returned.
        Dim TempFeed As ArrayList = New ArrayList

        'Find which feeds are selected
        For Ctr As Integer = 0 To Me.Controls.Count - 1
            If Me.Controls(Ctr).GetType Is GetType(ListBox) Then
                Dim ListSelected As ListBox = CType(Controls.Item(Ctr), ListBox)
                For Each SelectedFeed In ListSelected.SelectedItems       'Recursively move through selecetd items
                    Feeds.Add(SelectedFeed)                               'and add them to the selected feeds array
                Next
            End If
        Next

        'Exit if no feeds are selected
        If IsNothing(Feeds) OrElse Feeds.Count = 0 Then
            grdFeedData.Visible = False
            Return Nothing
        End If

        'Build the database SQL Search Command String from the feed selections
        Dim CmdStr As String = "Select * From FeedLibrary Where"
        ' Same placeholder scheme as in the Add button: n selections give n "?" markers joined by
        ' OR.
        For I As Integer = 0 To Feeds.Count - 1

            If I < Feeds.Count - 1 Then         'Append to all but the last Feed name.
                CmdStr = CmdStr & "[Feed Name] = ? OR "
            Else
                CmdStr = CmdStr & "[Feed Name] = ?"
            End If
        Next

        'Set up database Connection String
        LibString = LibPath & "\" & LibName
        If LibName = "CNCPS User-Created Feeds.mdb" Then
            Password = ""
        Else
            Password = "YOUR_DB_PASSWORD"
        End If

        ConnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & LibString & _
                     ";Jet OLEDB:Database Password=""" & Password & """;"

        'Set Adapters and Datasets
        CN = New OleDbConnection(ConnString)
        DA = New OleDbDataAdapter(CmdStr, CN)
        'Pass the feed names as query parameters
        For I As Integer = 0 To Feeds.Count - 1
            ' Values are bound in the same order as the markers, because the provider matches
            ' parameters by position.
            DA.SelectCommand.Parameters.AddWithValue("@Feed" & I, Feeds.Item(I))
        Next
        CB = New OleDbCommandBuilder(DA)
        DS = New DataSet
        DA.FillSchema(DS, SchemaType.Source, "FeedLibrary")

        CN.Open()
        DA.Fill(DS, "FeedLibrary")
        CN.Close()

        'Collect the selected feeds
        Dim DT As DataTable = DS.Tables("FeedLibrary")


        ' Each row is mapped exactly as in the Add button, so a column added to one mapping has to
        ' be added to the other as well.
        For RowCtr As Integer = 0 To DT.Rows.Count - 1
            Feed = New clsFeed
            With Feed

                .FeedName = DT.Rows(RowCtr)("Feed Name")
                .RdOnly = False
                .Category = DT.Rows(RowCtr)("Category")
                .IntRefNum = DT.Rows(RowCtr)("IFN")
                .Cost = CheckNull(DT.Rows(RowCtr)("Cost ($/Ton)"))
                .Forage = CheckNull(DT.Rows(RowCtr)("Forage (%DM)"))
                .DM = CheckNull(DT.Rows(RowCtr)("DM (%AF)"))
                .NDF = CheckNull(DT.Rows(RowCtr)("NDF (%DM)"))
                .Lignin = CheckNull(DT.Rows(RowCtr)("Lignin (%NDF)"))
                .CP = CheckNull(DT.Rows(RowCtr)("CP (%DM)"))
                .Starch = CheckNull(DT.Rows(RowCtr)("Starch (%NSC)"))
                .Fat = CheckNull(DT.Rows(RowCtr)("Fat (%DM)"))
                .Ash = CheckNull(DT.Rows(RowCtr)("Ash (%DM)"))
                .eNDF = CheckNull(DT.Rows(RowCtr)("eNDF (%NDF)"))

                .SolP = CheckNull(DT.Rows(RowCtr)("Sol-P (%CP)"))
                .NPN = CheckNull(DT.Rows(RowCtr)("NPN (%Sol-P)"))
                .NDFIP = CheckNull(DT.Rows(RowCtr)("NDFIP (%CP)"))
                .ADFIP = CheckNull(DT.Rows(RowCtr)("ADFIP (%CP)"))
                .CHO_A = CheckNull(DT.Rows(RowCtr)("CHO-A (%/hr)"))
                .CHO_B1 = CheckNull(DT.Rows(RowCtr)("CHO-B1 (%/hr)"))
                .CHO_B2 = CheckNull(DT.Rows(RowCtr)("CHO-B2 (%/hr)"))
                .Protein_A = CheckNull(DT.Rows(RowCtr)("Protein-A (%/hr)"))
                .Protein_B1 = CheckNull(DT.Rows(RowCtr)("Protein-B1 (%/hr)"))
                .Protein_B2 = CheckNull(DT.Rows(RowCtr)("Protein-B2 (%/hr)"))
                .Protein_B3 = CheckNull(DT.Rows(RowCtr)("Protein-B3 (%/hr)"))
                .ID_CHO_A = CheckNull(DT.Rows(RowCtr)("ID-CHO-A (%)"))
                .ID_CHO_B1 = CheckNull(DT.Rows(RowCtr)("ID-CHO-B1 (%)"))
                .ID_CHO_B2 = CheckNull(DT.Rows(RowCtr)("ID-CHO-B2 (%)"))
                .ID_Protein_A = CheckNull(DT.Rows(RowCtr)("ID-Protein-A (%)"))
                .ID_Protein_B1 = CheckNull(DT.Rows(RowCtr)("ID-Protein-B1 (%)"))
                .ID_Protein_B2 = CheckNull(DT.Rows(RowCtr)("ID-Protein-B2 (%)"))
                .ID_Protein_B3 = CheckNull(DT.Rows(RowCtr)("ID-Protein-B3 (%)"))
                .ID_Fat = CheckNull(DT.Rows(RowCtr)("ID-Fat (%)"))
                .ID_Ash = CheckNull(DT.Rows(RowCtr)("ID-Ash (%)"))
                .Ca = CheckNull(DT.Rows(RowCtr)("Ca (%)"))
                .P = CheckNull(DT.Rows(RowCtr)("P (%)"))

            End With

            ' Every returned row is kept here, without the ration duplicate check, so feeds
            ' already in the ration are still shown in the grid.
            TempFeed.Add(Feed)

        Next
        DT = Nothing

        Return TempFeed
    End Function

    ''' <summary>
    ''' Converts a database value to Single, returning 0 when the value is DBNull. The test compares
    ''' the runtime type name, and any other value goes through CSng, so 12.5 or the string "12.5"
    ''' both give 12.5.
    ''' </summary>
    Function CheckNull(ByVal Item As Object) As Single
        If Item.GetType.Name = "DBNull" Then
            Return 0
        Else
            Return CSng(Item)
        End If

    End Function

    ''' <summary>
    ''' One handler serves all eight lists, so every selection change in any list queries the
    ''' database again and redraws the grid from the combined selection.
    ''' </summary>
    Private Sub lstGrassForages_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstByProductFeeds.SelectedIndexChanged, lstCommercialFeeds.SelectedIndexChanged, lstEnergyConcentrates.SelectedIndexChanged, lstGrainForages.SelectedIndexChanged, lstGrassForages.SelectedIndexChanged, lstLegumeForages.SelectedIndexChanged, lstMinerals.SelectedIndexChanged, lstProteinConcentrates.SelectedIndexChanged
        ShowFeeds(SelectedFeeds)
    End Sub

End Class
