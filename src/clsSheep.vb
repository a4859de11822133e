''' <summary>
''' Models one sheep or goat fed a ration. The class holds the animal's inputs, a ration kept as two
''' parallel ArrayLists (Ration holds clsFeed objects, QtyFed the amount of each) and public result
''' fields. RunComputations drives a fixed chain: ration composition; rumen degradation and
''' microbial growth, with a bacterial nitrogen balance that can scale growth back; rumen escape and
''' intestinal digestion; ration energy; maintenance, lactation, pregnancy and growth needs for
''' energy and protein; body reserves, fecal output, digestibility, predicted intake and minerals.
''' Each stage reads fields written by earlier ones, so the order matters, and per-feed arrays are
''' ReDimmed to NF entries on each run and indexed by a feed's position in Ration. The animal type
''' string, matched exactly or by the substrings Lamb and Kid, selects the equations used
''' throughout.
''' </summary>
Public Class clsSheep

#Region "Enum"

    ''' <summary>
    ''' FOM_Mode holds one of these values; RuminalEscape reads it to choose endogenous fecal
    ''' protein, 0.09 × IDM for FOM_CNCPS and FOM_IDM or 30 × the amount fed for FOM_DMI, and only
    ''' FOM_CNCPS adds bacterial cell-wall protein into FEPROT.
    ''' </summary>
    Public Enum FOM_Mode_Enum
        FOM_CNCPS
        FOM_IDM
        FOM_DMI
    End Enum

#End Region

#Region "CNCPS Coefficients"

    Private Const M As Single = 1
    Private Const L As Single = 1

    ''' <summary>
    ''' km turns maintenance NE into ME (MEMaint = NEm / km) and also scales the urea and 0.09 × MEI
    ''' terms added in MaintenanceEnergyRequirements; NEm 1.1 gives MEMaint 1.1 / 0.644 = 1.708.
    ''' </summary>
    Private Const km As Single = 0.644 'ME efficiency for maint
    ''' <summary>
    ''' kl is applied both ways: RationEnergy multiplies feed ME by it to get NEl, and
    ''' LactationEnergyRequirements divides NELact by it to get MELact.
    ''' </summary>
    Private Const kl As Single = 0.644 'ME efficiency for milk production
    ''' <summary>
    ''' BodyReserves divides the NE per kg of weight change by kg_dry for every type except the two
    ''' lactating ones, which use kg_lact.
    ''' </summary>
    Private Const kg_dry As Single = 0.6 'ME efficiency for dry growth
    Private Const kg_lact As Single = 0.6 'ME efficiency for lact growth
    ''' <summary>
    ''' PregnancyEnergyRequirements divides NEc by kpreg to get MEc.
    ''' </summary>
    Private Const kpreg As Single = 0.13 'ME efficiency for gestation
    ''' <summary>
    ''' km_p divides the urinary and fecal endogenous NP terms in MaintenanceProteinRequirements;
    ''' dermal protein uses its own divisor.
    ''' </summary>
    Private Const km_p As Single = 0.67 'NP efficiency for maintenance
    ''' <summary>
    ''' GrowthProteinRequirements divides the protein in gain by kg_p to get MPGrowth and then
    ''' multiplies it back, so NPGrowth equals the protein in gain.
    ''' </summary>
    Private Const kg_p As Single = 0.7 'NP efficiency for growth
    Private Const kpreg_p As Single = 0.7 'NP efficiency for pregnancy

    ''' <summary>
    ''' BodyReserves multiplies the protein per BCS step by this factor when it reports milk protein
    ''' from lost reserves.
    ''' </summary>
    Private Const NP_Res_Loss_to_NP As Single = 0.8 'Efficiency for tissue lost+NP_lost to NP_produced

#End Region

#Region "Properties"

    ''' <summary>
    ''' Holds one of the twelve names the AnimalType setter accepts, or Nothing before one is set.
    ''' </summary>
    Private m_AnimalType As String
    Private m_Indigenous As Boolean
    Private m_Age As Single
    Private m_SBW As Single
    Private m_FBW As Single
    Private m_BCS As Single
    Private m_FBWat25 As Single
    Private m_SRWat25 As Single
    Private m_F As Integer
    Private m_DaysPreg As Integer
    Private m_Wc As Integer
    Private m_Yn As Single
    Private m_PP As Single
    Private m_PQ As Single
    Private m_Wool As Single
    Private m_Tc As Single  'C
    Private m_Tp As Single  'C
    Private m_Wind As Integer   'km/hr
    Private m_Rainfall As Integer   'mm
    Private m_HDist As Single   'km/day
    Private m_VDist As Single   'km/day
    ''' <summary>
    ''' a1 is the maintenance coefficient per unit of SBW^0.75; MaintenanceEnergyRequirements sets
    ''' it from the species and Indigenous before using it.
    ''' </summary>
    Private a1 As Single
    Private m_FOM_Mode As FOM_Mode_Enum

    Public Property AnimalType() As String
        Get
            AnimalType = m_AnimalType
        End Get
        Set(ByVal Value As String)
            ' A string outside this list is dropped without error, leaving the previous type in
            ' place.
            Select Case Value
                Case "Lactating Ewe", "Dry Ewe", "Ram", "Sheep Wether", "Male Lamb", "Female Lamb", "Lactating Does", "Dry Does", "Billy", "Goat Wether", "Male Kid", "Female Kid"
                    m_AnimalType = Value

            End Select
        End Set
    End Property

    ''' <summary>
    ''' Indigenous only changes a1 for goat types in MaintenanceEnergyRequirements.
    ''' </summary>
    Public Property Indigenous() As Boolean
        Get
            Indigenous = m_Indigenous
        End Get
        Set(ByVal Value As Boolean)
            m_Indigenous = Value
        End Set
    End Property

    '**SBW      [Value > 0]
    Public Property SBW() As Single
        Get
            SBW = m_SBW
        End Get
        Set(ByVal Value As Single)
            ' Setting SBW also sets FBW = SBW / 0.96, so the two always move together; SBW 50
            ' gives FBW 52.083.
            m_SBW = Value
            m_FBW = m_SBW / 0.96
            m_FBWat25 = (0.18 * (2.5 - m_BCS) * m_FBW) + m_FBW
        End Set
    End Property

    '**FBW      [Value > 0]
    Public Property FBW() As Single
        Get
            FBW = m_FBW
        End Get
        Set(ByVal Value As Single)
            ' The reverse link: FBW 52.083 gives SBW 50, so either property can serve as the input
            ' weight.
            m_FBW = Value
            m_SBW = m_FBW * 0.96
            m_FBWat25 = (0.18 * (2.5 - m_BCS) * m_FBW) + m_FBW
        End Set
    End Property

    '**BCS      [0 <= Value <= 5]
    Public Property BCS() As Single
        Get
            BCS = m_BCS
        End Get
        Set(ByVal Value As Single)
            ' Out-of-range values are dropped without error and the previous BCS is kept; a new
            ' instance reads 0 until a constructor sets 3.
            If Value >= 0 And Value <= 5 Then m_BCS = Value
        End Set
    End Property

    Public ReadOnly Property FBWat25() As Single
        Get
            ' Computed on each read from the current FBW and BCS: FBW 52.083 at BCS 3 gives 52.083
            ' / 1.083 = 48.09. BodyReserves relies on this to rescale weight to another BCS.
            FBWat25 = m_FBW / (0.163 * m_BCS + 0.594)
        End Get
    End Property

    ''' <summary>
    ''' SRWat25 is the divisor in GrowthEnergyRequirements for P = FBW / SRWat25, the fraction of
    ''' this weight the animal has reached.
    ''' </summary>
    Public Property SRWat25() As Single
        Get
            SRWat25 = m_SRWat25
        End Get
        Set(ByVal Value As Single)
            m_SRWat25 = Value
        End Set
    End Property

    '**Age      [Value > 0]
    Public Property Age() As Single
        Get
            Age = m_Age
        End Get
        Set(ByVal Value As Single)
            ' Zero or negative ages are ignored. Age enters maintenance as Math.Exp(-0.03 × Age),
            ' so Age 2 gives 0.942.
            If Value > 0 Then m_Age = Value
        End Set
    End Property

    '**F      [Value > 0]
    Public Property F() As Integer
        Get
            F = m_F
        End Get
        Set(ByVal Value As Integer)
            ' F is the divisor in Rainfall / F and part of r / (r + F) in
            ' MaintenanceEnergyRequirements; the > 0 test keeps the first from dividing by zero.
            If Value > 0 Then m_F = Value
        End Set
    End Property

    '**DaysPreg    [Value >= 0]
    Public Property DaysPreg() As Integer
        Get
            DaysPreg = m_DaysPreg
        End Get
        Set(ByVal Value As Integer)
            ' DaysPreg feeds WeeksFromLambing = (147 - DaysPreg) / 7 in InitialComputations and
            ' the pregnancy equations, where ME and MP for pregnancy count only above day 63.
            If Value >= 0 Then m_DaysPreg = Value
        End Set
    End Property

    '**Wc       [Value >= 0]
    Public Property Wc() As Integer
        Get
            Wc = m_Wc
        End Get
        Set(ByVal Value As Integer)
            ' Wc scales pregnancy needs as Wc / 4, selects the lower WC_Fac table in
            ' PredictedDryMatterIntake when above 4, and multiplies pregnancy Ca and P.
            If Value >= 0 Then m_Wc = Value
        End Set
    End Property

    '**Yn       [Value > 0]
    Public Property Yn() As Single
        Get
            Yn = m_Yn
        End Get
        Set(ByVal Value As Single)
            ' Zero is rejected, so the Yn = 0 lines in New(AT) leave the field at its starting 0;
            ' Yn multiplies FCM, NELact and NPLact.
            If Value > 0 Then m_Yn = Value
        End Set
    End Property

    '**PP       [0 <= Value <= 100]
    Public Property PP() As Single
        Get
            PP = m_PP
        End Get
        Set(ByVal Value As Single)
            ' PP is milk protein percent, used by NELact and NPLact; unlike Yn, 0 is accepted.
            If Value >= 0 And Value <= 100 Then m_PP = Value
        End Set
    End Property

    '**PQ       [0 <= Value <= 100]
    Public Property PQ() As Single
        Get
            PQ = m_PQ
        End Get
        Set(ByVal Value As Single)
            ' PQ is used by FCM and NELact; both limits are inclusive.
            If Value >= 0 And Value <= 100 Then m_PQ = Value
        End Set
    End Property

    Public Property Wool() As Single
        Get
            Wool = m_Wool
        End Get
        Set(ByVal Value As Single)
            ' For sheep types Wool becomes daily dermal protein as Wool × 1000 / 365; goat types
            ' do not use it.
            If Value > 0 Then m_Wool = Value
        End Set
    End Property

    '**Tc       []
    Public Property Tc() As Single
        Get
            Tc = m_Tc
        End Get
        Set(ByVal Value As Single)
            ' Tc is compared with the lower critical temperature; cold-stress energy is added only
            ' when Tc is below LCT.
            m_Tc = Value
        End Set
    End Property

    '**Tp       []
    Public Property Tp() As Single
        Get
            Tp = m_Tp
        End Get
        Set(ByVal Value As Single)
            ' Tp sets the coat factor a2 = 1 + 0.0091 × (20 - Tp), so Tp 20 gives 1 and Tp 0 gives
            ' 1.182.
            m_Tp = Value
        End Set
    End Property

    '**Wind     [Value >= 0]
    Public Property Wind() As Integer
        Get
            Wind = m_Wind
        End Get
        Set(ByVal Value As Integer)
            ' Wind enters the insulation equation as (Wind + 0.36) ^ 0.5, so 0 still gives 0.6.
            If Value >= 0 Then m_Wind = Value
        End Set
    End Property

    '**Rainfall     [Value >= 0]
    Public Property Rainfall() As Integer
        Get
            Rainfall = m_Rainfall
        End Get
        Set(ByVal Value As Integer)
            ' Rainfall cuts external insulation by up to 30 percent through Math.Exp(-1.5 ×
            ' Rainfall / F); 0 leaves it whole.
            If Value >= 0 Then m_Rainfall = Value
        End Set
    End Property

    '**HDist    [Value >= 0]
    Public Property HDist() As Single
        Get
            HDist = m_HDist
        End Get
        Set(ByVal Value As Single)
            ' HDist and VDist give the activity term NEmact; the per-kg coefficient for horizontal
            ' travel differs between sheep and goats.
            If Value >= 0 Then m_HDist = Value
        End Set
    End Property

    '**VDist    [Value >= 0]
    Public Property VDist() As Single
        Get
            VDist = m_VDist
        End Get
        Set(ByVal Value As Single)
            If Value >= 0 Then m_VDist = Value
        End Set
    End Property

    Public Property FOM_Mode() As FOM_Mode_Enum
        Get
            FOM_Mode = m_FOM_Mode
        End Get
        Set(ByVal Value As FOM_Mode_Enum)
            m_FOM_Mode = Value
        End Set
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Builds a lactating ewe by default. Values go through the property setters, so their range
    ''' checks apply; SBW is set before BCS, which does not matter for FBWat25 because that is
    ''' computed when read. Ration and QtyFed already exist here because field initializers run
    ''' before the constructor body.
    ''' </summary>
    Public Sub New()
        AnimalType = "Lactating Ewe"
        Age = 30
        SBW = 50
        BCS = 3
        SRWat25 = 50
        F = 50
        DaysPreg = 0
        Wc = 4
        Yn = 1.5
        PP = 5.2
        PQ = 6.5
        Wool = 2.5
        Tc = 20
        Tp = 20
        Wind = 0
        Rainfall = 0
        HDist = 0
        VDist = 0
        FOM_Mode = FOM_Mode_Enum.FOM_DMI
        ' NF counts feeds; AddFeedToRation and RemoveFeedFromRation keep it in step, and
        ' RationAnalysis resets it from Ration.Count.
        NF = 0
        Ration.Clear()
        QtyFed.Clear()
    End Sub

    ''' <summary>
    ''' Sets defaults by type. Lactating types and any other string fall to Case Else, where an
    ''' unknown string is refused by the AnimalType setter and leaves the type unset.
    ''' </summary>
    Public Sub New(ByVal AT As String)
        Select Case AT
            ' Dry types get the lactating defaults without milk: Yn, PP and PQ of 0, which the
            ' setters accept for PP and PQ and ignore for Yn.
            Case "Dry Ewe", "Dry Does"
                AnimalType = AT
                Age = 2
                SBW = 50
                SRWat25 = 50
                F = 50
                DaysPreg = 0
                Wc = 4
                Yn = 0
                PP = 0
                PQ = 0
                Wool = 2.5
            ' Wc 0 zeroes every term scaled by Wc / 4 or by Wc.
            Case "Ram", "Billy"
                AnimalType = AT
                Age = 2
                SBW = 70
                SRWat25 = 70
                F = 50
                DaysPreg = 0
                Wc = 0
                Yn = 0
                PP = 0
                PQ = 0
                Wool = 3.5
            Case "Sheep Wether", "Goat Wether"
                AnimalType = AT
                Age = 2
                SBW = 60
                SRWat25 = 60
                F = 50
                DaysPreg = 0
                Wc = 0
                Yn = 0
                PP = 0
                PQ = 0
                Wool = 3
            Case "Male Lamb", "Male Kid"
                AnimalType = AT
                ' Lambs and kids start at Age 0.4 and SBW 30; SRWat25 70 for males against 50 for
                ' females changes P = FBW / SRWat25 and so the make-up of predicted gain.
                Age = 0.4
                SBW = 30
                SRWat25 = 70
                F = 50
                DaysPreg = 0
                Wc = 0
                Yn = 0
                PP = 0
                PQ = 0
                Wool = 1.5
            Case "Female Lamb", "Female Kid"
                AnimalType = AT
                Age = 0.4
                SBW = 30
                SRWat25 = 50
                F = 50
                DaysPreg = 0
                Wc = 0
                Yn = 0
                PP = 0
                PQ = 0
                Wool = 1.5
            Case Else
                AnimalType = AT
                Age = 2
                SBW = 50
                SRWat25 = 50
                F = 50
                DaysPreg = 0
                Wc = 4
                Yn = 1.5
                PP = 5.2
                PQ = 6.5
                Wool = 2.5
        End Select

        ' Settings shared by every type are applied after the Select.
        BCS = 3
        Tc = 20
        Tp = 20
        Wind = 0
        Rainfall = 0
        HDist = 0
        VDist = 0
        ' Only this constructor sets Indigenous explicitly; New() relies on the Boolean default of
        ' False.
        Indigenous = False
        FOM_Mode = FOM_Mode_Enum.FOM_DMI
        NF = 0
        Ration.Clear()
        QtyFed.Clear()
    End Sub

#End Region

#Region "Methods"

    'add a feed to the Ration
    Public Sub AddFeedToRation(ByVal NewFd As clsFeed, Optional ByVal AmtFed As Single = 0, Optional ByVal FdLoc As Integer = -1)
        ' A position past the end falls back to appending; FdLoc equal to Ration.Count reaches
        ' Insert, which also appends.
        If FdLoc > Ration.Count Then FdLoc = -1

        ' A feed whose FeedName is already present is ignored along with its amount, so each name
        ' appears at most once; the amount goes in at the same index as the feed, keeping QtyFed
        ' parallel to Ration.
        If Not RationContains(NewFd.FeedName) Then
            If FdLoc = -1 Then
                Ration.Add(NewFd)
                QtyFed.Add(AmtFed)
            Else
                Ration.Insert(FdLoc, NewFd)
                QtyFed.Insert(FdLoc, AmtFed)
            End If

            ' NF rises only when a feed was actually added.
            NF = NF + 1
        End If
    End Sub

    'Remove a feed from the Ration
    Public Sub RemoveFeedFromRation(ByVal Feed As clsFeed)
        ' The feed is found by FeedName, as RationContains finds it, and the amount at the same
        ' position goes with it, keeping QtyFed aligned with Ration.
        Dim TempLoc As Integer = -1
        For i As Integer = 0 To Ration.Count - 1
            ' The loop runs to the end, so if two entries shared a name the last one would be
            ' removed.
            If Ration(i).FeedName = Feed.FeedName Then TempLoc = i
        Next

        ' With no match nothing is removed and NF is unchanged.
        If TempLoc >= 0 Then
            Ration.RemoveAt(TempLoc)
            QtyFed.RemoveAt(TempLoc)
            NF = NF - 1
        End If
    End Sub

    ''' <summary>
    ''' Returns at the first exact FeedName match; an empty Ration returns False.
    ''' </summary>
    Public Function RationContains(ByVal FdName As String) As Boolean
        'Check if Ration contains FdName
        For i As Integer = 0 To Ration.Count - 1
            ' Ration holds Object, so FeedName is resolved at run time through late binding.
            If Ration(i).FeedName = FdName Then Return True    'Ration contains FdName
        Next

        Return False    'Ration does not contain FdName
    End Function

    ''' <summary>
    ''' Sets two values that later stages read but do not recompute. WeeksFromLambing counts down
    ''' from 147 days, so DaysPreg 0 gives 21 and DaysPreg 126 gives 3; PredictedDryMatterIntake and
    ''' MineralRequirements branch on it.
    ''' </summary>
    Public Sub InitialComputations()
        '*** initial computations
        WeeksFromLambing = (147 - DaysPreg) / 7
        ' FCM scales Yn by milk PQ: PQ 6.5 and Yn 1.5 give (0.3688 + 0.6312) × 1.5 = 1.5. It
        ' drives ewe intake and lactation Ca and P.
        FCM = (0.3688 + 0.0971 * PQ) * Yn 'Mcal/kg
    End Sub

    ''' <summary>
    ''' Turns the ration into per-feed amounts and ration totals. Feed fields are percent of DM, so
    ''' each is divided by 100 and multiplied by the amount fed; the fraction arrays without a p
    ''' prefix are then scaled by 1000. Every later stage reads these arrays by feed position.
    ''' </summary>
    Public Sub RationAnalysis()
        '**** Ration Analysis ****

        Dim FeedName As String
        Dim QtyF As Single
        Dim Fd As clsFeed

        ' NF is reset from the list so every per-feed array below has exactly one entry per feed,
        ' whatever NF held before.
        NF = Ration.Count
        DMI = 0

        ' ReDim without Preserve discards the previous run's values; with NF 0 the arrays become
        ' empty.
        ReDim NDF(NF - 1), eNDF(NF - 1), CP(NF - 1), Forage(NF - 1), LigninDM(NF - 1), LigninNDF(NF - 1), pCHO(NF - 1), pCA(NF - 1)
        ReDim pCB1(NF - 1), pCB2(NF - 1), pCC(NF - 1), pNFC(NF - 1), CHO(NF - 1), CA(NF - 1), CB1(NF - 1), CB2(NF - 1), CC(NF - 1)
        ReDim NFC(NF - 1), pPA(NF - 1), pPB1(NF - 1), pPB2(NF - 1), pPB3(NF - 1), pPC(NF - 1), pProtein(NF - 1), SolP(NF - 1), PA(NF - 1)
        ReDim PB1(NF - 1), PB2(NF - 1), PB3(NF - 1), PC(NF - 1), Protein(NF - 1), Fat(NF - 1), Ash(NF - 1), Calcium(NF - 1), Phosphorus(NF - 1)

        ' The totals grow by addition in the loop, so they are zeroed first; without this a second
        ' run would add onto the first.
        TotalNDF = 0
        TotaleNDF = 0
        TotalCP = 0
        TotalForage = 0
        TotalLigninDM = 0
        TotalLigninNDF = 0
        TotalProtein = 0
        TotalSolP = 0
        TotalFat = 0
        TotalAsh = 0
        Total_Ca = 0
        Total_P = 0
        TotalCA = 0
        TotalCB1 = 0
        TotalCB2 = 0
        TotalCC = 0
        TotalPA = 0
        TotalPB1 = 0
        TotalPB2 = 0
        TotalPB3 = 0
        TotalPC = 0
        TotalNPN = 0
        TotalNDFIP = 0
        TotalADFIP = 0
        TotalStarch = 0
        TotalNFC = 0
        TotalCHO = 0

        ' FdLoc starts at -1 and is bumped at the top of each pass, so it equals the feed's index
        ' in both Ration and QtyFed.
        Dim FdLoc As Integer = -1   'FdLoc is the position in the Ration

        'loops through each feed, accessing each feed in the Ration
        For Each Fd In Ration
            FdLoc = FdLoc + 1

            FeedName = Fd.FeedName
            ' QtyFed(FdLoc) is this feed's amount; DMI is simply the sum of these amounts.
            QtyF = QtyFed(FdLoc)
            DMI = DMI + QtyF
            ' Fd.NDF 40 with 1.5 fed gives 0.6 of NDF.
            NDF(FdLoc) = Fd.NDF / 100 * QtyF
            TotalNDF = TotalNDF + (Fd.NDF / 100 * QtyF)   'TotalNDF is the NDF required for the whole ration
            ' eNDF is a percent of NDF, so it is applied to the feed's NDF amount rather than to
            ' the amount fed.
            eNDF(FdLoc) = Fd.eNDF / 100 * NDF(FdLoc)
            TotaleNDF = TotaleNDF + eNDF(FdLoc)
            CP(FdLoc) = Fd.CP / 100 * QtyF
            TotalCP = TotalCP + (Fd.CP / 100 * QtyF)
            Forage(FdLoc) = Fd.Forage / 100 * QtyF
            TotalForage = TotalForage + (Fd.Forage / 100 * QtyF)
            ' Lignin is a percent of NDF: LigninDM rescales it by the NDF fraction to a DM basis,
            ' while LigninNDF multiplies the raw percent by the amount fed.
            LigninDM(FdLoc) = Fd.Lignin / 100 * (Fd.NDF / 100) * QtyF
            TotalLigninDM = TotalLigninDM + (Fd.Lignin / 100 * (Fd.NDF / 100) * QtyF)
            LigninNDF(FdLoc) = Fd.Lignin / 100 * QtyF
            TotalLigninNDF = TotalLigninNDF + (Fd.Lignin / 100 * QtyF)
            SolP(FdLoc) = Fd.SolP / 100 * QtyF
            ' TotalSolP is soluble protein in CP terms because SolP is a percent of CP; NPN in
            ' turn is a percent of soluble protein, hence the chain of three fractions on the next
            ' line.
            TotalSolP = TotalSolP + (Fd.SolP / 100 * (Fd.CP / 100) * QtyF)
            TotalNPN = TotalNPN + (Fd.NPN / 100 * (Fd.SolP / 100) * (Fd.CP / 100) * QtyF)
            ' NDFIP and ADFIP are percents of CP.
            TotalNDFIP = TotalNDFIP + (Fd.NDFIP / 100 * (Fd.CP / 100) * QtyF)
            TotalADFIP = TotalADFIP + (Fd.ADFIP / 100 * (Fd.CP / 100) * QtyF)
            '**CHO Fractions
            If 100 - Fd.CP - Fd.Fat - Fd.Ash > 0 Then
                ' Carbohydrate by difference, floored at 0: CP 18, Fat 3 and Ash 9 give 70 percent
                ' of DM.
                pCHO(FdLoc) = 100 - Fd.CP - Fd.Fat - Fd.Ash 'percent DM
            Else
                pCHO(FdLoc) = 0
            End If

            If Fd.NDF * 0.01 * Fd.Lignin * 2.4 > 0 Then
                ' Indigestible fibre is lignin × 2.4 on a DM basis: NDF 40 and Lignin 8 give 40 ×
                ' 0.01 × 8 × 2.4 = 7.68.
                pCC(FdLoc) = Fd.NDF * 0.01 * Fd.Lignin * 2.4    'percent DM
            Else
                pCC(FdLoc) = 0
            End If

            ' Available fibre is NDF less its bound protein and CC: NDFIP 20 and CP 18 bind 3.6,
            ' so CB2 is 40 - 3.6 - 7.68 = 28.72.
            If Fd.NDF - Fd.NDFIP * 0.01 * Fd.CP - pCC(FdLoc) > 0 Then
                pCB2(FdLoc) = Fd.NDF - Fd.NDFIP * 0.01 * Fd.CP - pCC(FdLoc)  'percent DM
            Else
                pCB2(FdLoc) = 0
            End If

            ' Non-fibre carbohydrate is what remains of CHO: 70 - 28.72 - 7.68 = 33.6.
            If pCHO(FdLoc) - pCB2(FdLoc) - pCC(FdLoc) > 0 Then
                pNFC(FdLoc) = pCHO(FdLoc) - pCB2(FdLoc) - pCC(FdLoc)    'percent DM
            Else
                pNFC(FdLoc) = 0
            End If

            TotalNFC = TotalNFC + (pNFC(FdLoc) / 100 * QtyF)
            TotalStarch = TotalStarch + (Fd.Starch / 100 * (pNFC(FdLoc) / 100) * QtyF)
            ' Starch is a percent of NFC: Starch 60 gives CB1 20.16, and the rest, 13.44, becomes
            ' CA below.
            If Fd.Starch * (pNFC(FdLoc) / 100) > 0 Then
                pCB1(FdLoc) = Fd.Starch * (pNFC(FdLoc) / 100)   'percent DM
            Else
                pCB1(FdLoc) = 0
            End If

            If pNFC(FdLoc) - pCB1(FdLoc) > 0 Then
                pCA(FdLoc) = pNFC(FdLoc) - pCB1(FdLoc)  'percent DM
            Else
                pCA(FdLoc) = 0
            End If

            ' ×1000 turns the percent-of-DM values into the amounts RationDegradation and
            ' RuminalEscape use; QtyF 1.5 and pCA 13.44 give CA 201.6.
            CHO(FdLoc) = pCHO(FdLoc) / 100 * QtyF * 1000
            CA(FdLoc) = pCA(FdLoc) / 100 * QtyF * 1000
            CB1(FdLoc) = pCB1(FdLoc) / 100 * QtyF * 1000
            CB2(FdLoc) = pCB2(FdLoc) / 100 * QtyF * 1000
            NFC(FdLoc) = pNFC(FdLoc) / 100 * QtyF * 1000
            CC(FdLoc) = pCC(FdLoc) / 100 * QtyF * 1000
            TotalCHO = TotalCHO + CHO(FdLoc)
            TotalCA = TotalCA + CA(FdLoc)
            TotalCB1 = TotalCB1 + CB1(FdLoc)
            TotalCB2 = TotalCB2 + CB2(FdLoc)
            TotalCC = TotalCC + CC(FdLoc)

            '**Protein Fractions
            If Fd.NPN >= 0 Then
                ' The >= 0 test lets NPN 0 through as 0; NPN 50, SolP 30 and CP 18 give 2.7.
                pPA(FdLoc) = Fd.NPN / 100 * Fd.SolP / 100 * Fd.CP   'percent DM
            Else
                pPA(FdLoc) = 0
            End If

            ' B1 is soluble protein less NPN: 0.3 × 18 - 2.7 = 2.7.
            If Fd.SolP / 100 * Fd.CP - pPA(FdLoc) > 0 Then
                pPB1(FdLoc) = Fd.SolP / 100 * Fd.CP - pPA(FdLoc)    'percent DM
            Else
                pPB1(FdLoc) = 0
            End If

            ' C is the ADF-bound share of CP: ADFIP 5 gives 0.9.
            If Fd.ADFIP * Fd.CP * 0.01 > 0 Then
                pPC(FdLoc) = Fd.ADFIP * Fd.CP * 0.01    'percent DM
            Else
                pPC(FdLoc) = 0
            End If

            ' B3 is protein bound to NDF but not to ADF: (20 - 5) × 0.18 = 2.7.
            If (Fd.NDFIP - Fd.ADFIP) * Fd.CP * 0.01 > 0 Then
                pPB3(FdLoc) = (Fd.NDFIP - Fd.ADFIP) * Fd.CP * 0.01  'percent DM
            Else
                pPB3(FdLoc) = 0
            End If

            ' B2 takes the remainder, 18 - 2.7 - 2.7 - 2.7 - 0.9 = 9, so the five fractions add
            ' back to CP unless a floor at zero was hit.
            If Fd.CP - pPA(FdLoc) - pPB1(FdLoc) - pPB3(FdLoc) - pPC(FdLoc) > 0 Then
                pPB2(FdLoc) = Fd.CP - pPA(FdLoc) - pPB1(FdLoc) - pPB3(FdLoc) - pPC(FdLoc)   'percent DM
            Else
                pPB2(FdLoc) = 0
            End If

            If pPA(FdLoc) + pPB1(FdLoc) + pPB2(FdLoc) + pPB3(FdLoc) + pPC(FdLoc) > 0 Then
                pProtein(FdLoc) = pPA(FdLoc) + pPB1(FdLoc) + pPB2(FdLoc) + pPB3(FdLoc) + pPC(FdLoc)   'percent DM
            Else
                pProtein(FdLoc) = 0
            End If

            ' These floors change a value only when some input is negative; otherwise each product
            ' is already non-negative.
            If pPA(FdLoc) / 100 * QtyF * 1000 > 0 Then
                PA(FdLoc) = pPA(FdLoc) / 100 * QtyF * 1000
            Else
                PA(FdLoc) = 0
            End If

            If pPB1(FdLoc) / 100 * QtyF * 1000 > 0 Then
                PB1(FdLoc) = pPB1(FdLoc) / 100 * QtyF * 1000
            Else
                PB1(FdLoc) = 0
            End If

            If pPB2(FdLoc) / 100 * QtyF * 1000 > 0 Then
                PB2(FdLoc) = pPB2(FdLoc) / 100 * QtyF * 1000
            Else
                PB2(FdLoc) = 0
            End If

            If pPB3(FdLoc) / 100 * QtyF * 1000 > 0 Then
                PB3(FdLoc) = pPB3(FdLoc) / 100 * QtyF * 1000
            Else
                PB3(FdLoc) = 0
            End If

            If pPC(FdLoc) / 100 * QtyF * 1000 > 0 Then
                PC(FdLoc) = pPC(FdLoc) / 100 * QtyF * 1000
            Else
                PC(FdLoc) = 0
            End If

            If pProtein(FdLoc) / 100 * QtyF * 1000 > 0 Then
                Protein(FdLoc) = pProtein(FdLoc) / 100 * QtyF * 1000
            Else
                Protein(FdLoc) = 0
            End If

            TotalProtein = TotalProtein + Protein(FdLoc)
            TotalPA = TotalPA + PA(FdLoc)
            TotalPB1 = TotalPB1 + PB1(FdLoc)
            TotalPB2 = TotalPB2 + PB2(FdLoc)
            TotalPB3 = TotalPB3 + PB3(FdLoc)
            TotalPC = TotalPC + PC(FdLoc)

            If Fd.Fat / 100 * QtyF * 1000 > 0 Then
                Fat(FdLoc) = Fd.Fat / 100 * QtyF * 1000
            Else
                Fat(FdLoc) = 0
            End If

            TotalFat = TotalFat + Fat(FdLoc)

            If Fd.Ash / 100 * QtyF * 1000 > 0 Then
                Ash(FdLoc) = Fd.Ash / 100 * QtyF * 1000
            Else
                Ash(FdLoc) = 0
            End If

            TotalAsh = TotalAsh + Ash(FdLoc)
            ' Ca and P get no floor, unlike the fractions above.
            Calcium(FdLoc) = Fd.Ca / 100 * QtyF * 1000
            Total_Ca = Total_Ca + Calcium(FdLoc)
            Phosphorus(FdLoc) = Fd.P / 100 * QtyF * 1000
            Total_P = Total_P + Phosphorus(FdLoc)
        Next Fd

        ' The /1000 undoes the ×1000 scale and ×100 / DMI gives percent of DM: Total_Ca 5 with DMI
        ' 2 gives 0.25.
        Ca_Conc = Total_Ca / 1000 * 100 / DMI
        P_Conc = Total_P / 1000 * 100 / DMI

        If DMI > 0 Then
            ' pTotalProtein is percent of DMI and feeds the recycled-N equation in
            ' BacterialNitrogen.
            pTotalProtein = TotalProtein / 1000 / DMI * 100
        Else
            pTotalProtein = 0
        End If

        ' The test reads SBW while the divisions use FBW; the setters keep the two at the same
        ' sign.
        If SBW > 0 Then
            ' LevelOfNDF, NDF intake as percent of FBW, sets the passage rates in
            ' RationDegradation.
            LevelOfDMI = DMI / FBW * 100
            LevelOfNDF = TotalNDF / FBW * 100
        Else
            LevelOfDMI = 0
            LevelOfNDF = 0
        End If

        If DMI > 0 Then
            ' CA and CB1 are on the ×1000 scale, so DMI is scaled to match.
            DietaryNSC = ((TotalCA + TotalCB1) / (DMI * 1000)) * 100
            ForageConc = TotalForage / DMI * 100
            CPConc = TotalCP / DMI * 100
            NDFConc = TotalNDF / DMI * 100
            LigninDMConc = TotalLigninDM * 100 / DMI
            LigninNDFConc = TotalLigninDM * 100 / TotalNDF
            AshConc = (TotalAsh / 1000) / DMI * 100
            FatConc = (TotalFat / 1000) / DMI * 100
            eNDFConc = TotaleNDF / TotalNDF * 100
            StarchConc = TotalStarch / TotalNFC * 100
        Else
            DietaryNSC = 0
            ForageConc = 0
            CPConc = 0
            NDFConc = 0
            LigninDMConc = 0
            LigninNDFConc = 0
            AshConc = 0
            FatConc = 0
            eNDFConc = 0
            StarchConc = 0
        End If

        ' These are percents of CP, and NPNConc is a percent of soluble protein.
        If TotalCP > 0 Then
            SolPConc = TotalSolP / TotalCP * 100
            NDFIPConc = TotalNDFIP / TotalCP * 100
            ADFIPConc = TotalADFIP / TotalCP * 100
            If TotalSolP > 0 Then NPNConc = TotalNPN / TotalSolP * 100

        Else
            NPNConc = 0
            NDFIPConc = 0
            ADFIPConc = 0
            SolPConc = 0
        End If

    End Sub

    ''' <summary>
    ''' Estimates rumen pH from effective NDF, then per feed the fibre digestion rate, passage rate,
    ''' degraded share of each protein and carbohydrate fraction and microbial yield; it then calls
    ''' BacterialNitrogen and splits the allowed bacteria into components. It needs RationAnalysis
    ''' from the same run for NF, the fraction arrays and the totals.
    ''' </summary>
    Public Sub RationDegradation()
        ' alpha, alphaNSC, KdN and KSN are yield-equation constants; KdN and KSN are cut further
        ' down when effective NDF is low, after the fibre yields have already used 0.4.
        Dim alpha As Single = 0.05
        Dim alphaNSC As Single = 0.15
        Dim KdN As Single = 0.4
        Dim KSN As Single = 0.4
        Dim pH2 As Single

        Dim PerAdjust As Single

        Dim Feed As clsFeed
        Dim volatilefattyacids As Single

        Dim FdLoc As Integer

        ' Sized from the NF set by RationAnalysis.
        ReDim Yld(NF - 1), Yld_Adj(NF - 1), Kd_Adj(NF - 1)

        ReDim Adj_Fact(NF - 1), Kp(NF - 1), RDPA(NF - 1), RDPB1(NF - 1), RDPB2(NF - 1), RDPB3(NF - 1), RDPEP(NF - 1), DIP(NF - 1)

        ReDim RDCA(NF - 1), RDCB1(NF - 1), RDCB2(NF - 1), Y_CA(NF - 1), Y_CB1(NF - 1), Y_CB2(NF - 1)

        If DMI > 0 Then
            ' pH rises with effective NDF as a share of DMI and is held at 6.46 from 0.245 up: 0.2
            ' gives 5.425 + 0.846 = 6.27, and 0.245 gives about 6.46, so the two pieces meet.
            If TotaleNDF / DMI < 0.245 Then
                pH = 5.425 + (4.229 * (TotaleNDF / DMI))
            Else
                pH = 6.46
            End If
        Else
            pH = 6.46
        End If

        ' The test keeps a negative base out of the fractional power; pH 5.7 gives relY 0 and pH
        ' 6.46 about 0.99. Below 5.7 relY is 1, but Kd_Adj is forced to 0 then anyway.
        If pH >= 5.7 Then
            'This estimates a realistic cellulose Yld (Relative Yld, from 0 to 1), at given observed pH.
            relY = (1 - Math.Exp(-5.624 * ((pH - 5.7) ^ 0.909))) / 0.9968
        Else
            relY = 1
        End If

        '**CB2 Maximum Yld and Kd
        'This estimates the Yld of all fibrous carbohydrates (CB2 and CC)

        FdLoc = -1 'variable used track current feed
        For Each Feed In Ration
            FdLoc = FdLoc + 1 'advance feed location

            ' CHO_B2 is the feed's fibre rate in percent, divided by 100 here: CHO_B2 5 gives 1 /
            ' (0.05 / 0.03 + 2.5) = 0.24. Rates of 2 or less give no positive result, so Yld falls
            ' to 0.
            If Feed.CHO_B2 > 0 Then
                If (1 / ((alpha / ((Feed.CHO_B2 / 100) - (alpha * KdN))) + (1 / KdN))) > 0 Then
                    Yld(FdLoc) = 1 / ((alpha / ((Feed.CHO_B2 / 100) - (alpha * KdN))) + (1 / KdN))
                Else
                    Yld(FdLoc) = 0

                End If
            Else
                Yld(FdLoc) = 0
            End If

            ' Scales the maximum yield by relY from the pH.
            If (relY * Yld(FdLoc)) > 0 Then
                Yld_Adj(FdLoc) = relY * Yld(FdLoc)
            Else
                Yld_Adj(FdLoc) = 0
            End If

            'if pH is less than 5.7 fiber not degraded
            If pH < 5.7 Then
                Kd_Adj(FdLoc) = 0
            Else
                ' At pH 6.46 with Yld_Adj 0.238 the two factors are 0.0537 and 0.38 and the
                ' expression gives 5.45, above CHO_B2 5, so Kd_Adj is capped at 5; the cap keeps
                ' the adjusted rate at or below the feed's own rate.
                volatilefattyacids = 0.1409 - (0.0135 * pH)
                pH2 = -0.1058 + (0.0752 * pH)
                If (((((Yld_Adj(FdLoc)) * volatilefattyacids) * pH2) / (pH2 - (Yld_Adj(FdLoc)))) + (pH2 * volatilefattyacids)) * 100 < Feed.CHO_B2 Then
                    Kd_Adj(FdLoc) = (((((Yld_Adj(FdLoc)) * volatilefattyacids) * pH2) / (pH2 - (Yld_Adj(FdLoc)))) + (pH2 * volatilefattyacids)) * 100
                Else
                    Kd_Adj(FdLoc) = Feed.CHO_B2
                End If
            End If


        Next Feed


        ' NDF and CP intake are rebuilt from their concentrations.
        NDFI = DMI * (NDFConc / 100)
        CPI = DMI * (CPConc / 100)

        If NDFI > 0 Then
            ' CB2 and CC are on the ×1000 scale, hence the /1000 before dividing by NDF intake.
            CB2Conc = (TotalCB2 / 1000 / NDFI) * 100
            CCConc = (TotalCC / 1000 / NDFI) * 100
        Else
            CB2Conc = 0
            CCConc = 0
        End If

        ' Passage rates follow NDF intake and CP: LevelOfNDF 1 and CPConc 15 give KpForage 1.82 ×
        ' e^0.69 = 3.63, KpConc 4.78 and KpLiquid 8.18; the concentrate and liquid rates are
        ' floored at 0.
        KpForage = 1.82 * (LevelOfNDF ^ 0.4) * Math.Exp(0.046 * CPConc) 'kprime forage
        KpConc = Math.Max(1.572 * KpForage - 0.925, 0) 'kprime concentrate
        KpLiquid = Math.Max(0.976 * KpConc + 3.516, 0)
        '*** adjusted kp per feed
        FdLoc = -1
        For Each Feed In Ration
            FdLoc = FdLoc + 1
            ' Any Forage above 0 puts a feed on the forage rate. The factor falls as eNDF × NDF
            ' rises: eNDF 80 and NDF 50 give 1 / 1.1 = 0.909, so Kp is 3.30 from KpForage 3.63.
            If Feed.Forage > 0 Then
                Adj_Fact(FdLoc) = 1 / ((Feed.eNDF / 100 * (Feed.NDF / 100)) + 0.7)
                Kp(FdLoc) = KpForage * Adj_Fact(FdLoc)
            Else
                Adj_Fact(FdLoc) = 1 / ((Feed.eNDF / 100 * (Feed.NDF / 100)) + 0.9)
                Kp(FdLoc) = KpConc * Adj_Fact(FdLoc)
            End If
        Next

        '**CP Fractions
        TotalDIP = 0
        TotalRDPA = 0
        TotalRDPB1 = 0
        TotalRDPB2 = 0
        TotalRDPB3 = 0
        TotalRDPEP = 0

        PerAdjust = 0


        FdLoc = -1 'variable used track current feed
        For Each Feed In Ration
            FdLoc = FdLoc + 1
            ' Each fraction's degraded share is kd / (kd + Kp): PB2 90 with kd 10 and Kp 5 gives
            ' 60 degraded; RuminalEscape later uses the complement Kp / (kd + Kp).
            If PA(FdLoc) * (Feed.Protein_A / (Feed.Protein_A + Kp(FdLoc))) > 0 Then
                RDPA(FdLoc) = PA(FdLoc) * (Feed.Protein_A / (Feed.Protein_A + Kp(FdLoc)))
            Else
                RDPA(FdLoc) = 0
            End If

            If PB1(FdLoc) * (Feed.Protein_B1 / (Feed.Protein_B1 + Kp(FdLoc))) > 0 Then
                RDPB1(FdLoc) = PB1(FdLoc) * (Feed.Protein_B1 / (Feed.Protein_B1 + Kp(FdLoc)))
            Else
                RDPB1(FdLoc) = 0
            End If

            If PB2(FdLoc) * (Feed.Protein_B2 / (Feed.Protein_B2 + Kp(FdLoc))) > 0 Then
                RDPB2(FdLoc) = PB2(FdLoc) * (Feed.Protein_B2 / (Feed.Protein_B2 + Kp(FdLoc)))
            Else
                RDPB2(FdLoc) = 0
            End If

            If PB3(FdLoc) * (Feed.Protein_B3 / (Feed.Protein_B3 + Kp(FdLoc))) > 0 Then
                RDPB3(FdLoc) = PB3(FdLoc) * (Feed.Protein_B3 / (Feed.Protein_B3 + Kp(FdLoc)))
            Else
                RDPB3(FdLoc) = 0
            End If

            ' Peptides come from the B fractions only; A is kept apart as NPN.
            If RDPB1(FdLoc) + RDPB2(FdLoc) + RDPB3(FdLoc) > 0 Then
                RDPEP(FdLoc) = RDPB1(FdLoc) + RDPB2(FdLoc) + RDPB3(FdLoc)
            Else
                RDPEP(FdLoc) = 0
            End If

            ' DIP stays 0 for a feed with no protein.
            If Protein(FdLoc) > 0 Then
                DIP(FdLoc) = RDPA(FdLoc) + RDPEP(FdLoc)
            Else
                DIP(FdLoc) = 0
            End If


            TotalDIP = TotalDIP + DIP(FdLoc)
            TotalRDPA = TotalRDPA + RDPA(FdLoc)
            TotalRDPB1 = TotalRDPB1 + RDPB1(FdLoc)
            TotalRDPB2 = TotalRDPB2 + RDPB2(FdLoc)
            TotalRDPB3 = TotalRDPB3 + RDPB3(FdLoc)
            TotalRDPEP = TotalRDPEP + RDPEP(FdLoc)
            PerAdjust = PerAdjust + (Kp(FdLoc) * QtyFed(FdLoc)) 'the risk of degradability is high if the average retention is low

        Next Feed

        ' TotalDIP is on the ×1000 scale, so CP is scaled to match.
        DIPConc = TotalDIP / (TotalCP * 1000) * 100

        '**CHO Fractions
        TotalRDCA = 0
        TotalRDCB1 = 0
        TotalRDCB2 = 0

        FdLoc = -1 'variable used track current feed
        For Each Feed In Ration
            FdLoc = FdLoc + 1

            If CA(FdLoc) * (Feed.CHO_A / (Feed.CHO_A + Kp(FdLoc))) > 0 Then
                RDCA(FdLoc) = CA(FdLoc) * (Feed.CHO_A / (Feed.CHO_A + Kp(FdLoc)))
            Else
                RDCA(FdLoc) = 0
            End If

            If CB1(FdLoc) * (Feed.CHO_B1 / (Feed.CHO_B1 + Kp(FdLoc))) > 0 Then
                RDCB1(FdLoc) = CB1(FdLoc) * (Feed.CHO_B1 / (Feed.CHO_B1 + Kp(FdLoc)))
            Else
                RDCB1(FdLoc) = 0
            End If

            ' CB2 uses the pH-adjusted Kd_Adj from the first loop rather than a rate stored on the
            ' feed.
            If CB2(FdLoc) * (Kd_Adj(FdLoc) / (Kd_Adj(FdLoc) + Kp(FdLoc))) > 0 Then
                RDCB2(FdLoc) = CB2(FdLoc) * (Kd_Adj(FdLoc) / (Kd_Adj(FdLoc) + Kp(FdLoc)))
            Else
                RDCB2(FdLoc) = 0
            End If

            TotalRDCA = TotalRDCA + RDCA(FdLoc)
            TotalRDCB1 = TotalRDCB1 + RDCB1(FdLoc)
            TotalRDCB2 = TotalRDCB2 + RDCB2(FdLoc)

        Next Feed

        '*** 8.00 calculation of fractional concentrations

        CHO_AConc = 0 '8.01
        CHO_B1Conc = 0 '8.02
        CHO_B2Conc = 0 '8.03
        P_AConc = 0 '8.04
        P_B1Conc = 0 '8.05
        P_B2Conc = 0 '8.06
        P_B3Conc = 0 '8.07

        ' PerAdjust now holds the intake-weighted mean Kp, since the loop summed Kp × QtyFed and
        ' DMI is the sum of QtyFed.
        PerAdjust = PerAdjust / DMI 'fractional adjustments


        ' Each degraded share r = kd / (kd + Kp) is solved back for kd = r × Kp / (1 - r), giving
        ' a ration-level rate; r 0.6 with mean Kp 5 gives 7.5.
        CHO_AConc = ((TotalRDCA / TotalCA) * PerAdjust) / (1 - TotalRDCA / TotalCA)
        CHO_B1Conc = ((TotalRDCB1 / TotalCB1) * PerAdjust) / (1 - TotalRDCB1 / TotalCB1)
        CHO_B2Conc = ((TotalRDCB2 / TotalCB2) * PerAdjust) / (1 - (TotalRDCB2 / TotalCB2))

        P_AConc = ((TotalRDPA / TotalPA) * PerAdjust) / (1 - (TotalRDPA / TotalPA))
        P_B1Conc = ((TotalRDPB1 / TotalPB1) * PerAdjust) / (1 - TotalRDPB1 / TotalPB1)
        P_B2Conc = ((TotalRDPB2 / TotalPB2) * PerAdjust) / (1 - (TotalRDPB2 / TotalPB2))
        P_B3Conc = ((TotalRDPB3 / TotalPB3) * PerAdjust) / (1 - (TotalRDPB3 / TotalPB3))


        ' Below 20 percent effective NDF in DMI the yield constants drop 2.5 percent per point: 16
        ' percent gives 1 - 4 × 0.025 = 0.9, so KdN becomes 0.36.
        If DMI > 0 Then
            If TotaleNDF / DMI < 0.2 Then
                KdN = KdN * (1 - ((20 - (TotaleNDF / DMI * 100)) * 0.025))
                KSN = KSN * (1 - ((20 - (TotaleNDF / DMI * 100)) * 0.025))
            End If
            ' The floors keep the constants from going below zero.
            If KdN < 0 Then KdN = 0
            If KSN < 0 Then KSN = 0
        Else
            ' With no intake both are 0, which sends Y_CA to 0 through its KSN test.
            KdN = 0
            KSN = 0
        End If


        If TotalRDCA + TotalRDCB1 + TotalRDPEP > 0 Then
            ' RATIO is degraded peptide as a share of degraded CA, CB1 and peptide together.
            RATIO = TotalRDPEP / (TotalRDCA + TotalRDCB1 + TotalRDPEP)
        Else
            RATIO = 0
        End If

        ' > 18% is unrealistic so set it at 18
        If RATIO > 0.18 Then RATIO = 0.18
        '*** passage rate of imputrescible proteins
        If RATIO > 0 Then
            ' perIMP = e^1.942 × (100 × RATIO)^0.404; at the 0.18 cap it is about 22.4, so the NSC
            ' yields below rise by 22.4 percent.
            perIMP = Math.Exp(0.404 * Math.Log(RATIO * 100) + 1.942)
        Else
            perIMP = 0
        End If

        FdLoc = -1 'variable used track current feed
        For Each Feed In Ration
            FdLoc = FdLoc + 1

            ' A zero CA rate or zero KSN gives no yield instead of a division by zero.
            If Feed.CHO_A = 0 Or KSN = 0 Then
                Y_CA(FdLoc) = 0
            Else
                ' CHO_A 300 gives 1 / (0.15 / 3 + 2.5) = 0.392, then × 1.224 at the capped RATIO.
                Y_CA(FdLoc) = 1 / (alphaNSC / (Feed.CHO_A / 100) + 1 / KSN) * (1 + (perIMP * 0.01))
            End If

            If Feed.CHO_B1 = 0 Then
                Y_CB1(FdLoc) = 0
            Else
                Y_CB1(FdLoc) = 1 / (alphaNSC / (Feed.CHO_B1 / 100) + 1 / KSN) * (1 + (perIMP * 0.01))

            End If

            ' Fibre yield uses the adjusted rate Kd_Adj and KdN and gets no peptide bonus.
            If Kd_Adj(FdLoc) = 0 Then
                Y_CB2(FdLoc) = 0
            Else
                Y_CB2(FdLoc) = 1 / (alpha / (Kd_Adj(FdLoc) / 100) + 1 / KdN)

            End If

        Next Feed

        ' Each _N array counts bacteria as 10 percent N.
        ReDim NFCBACT(NF - 1), NFCBACT_N(NF - 1), FCBACT(NF - 1), FCBACT_N(NF - 1), BACT(NF - 1), BACT_N(NF - 1), NAllowableBact(NF - 1)

        Total_NFCBACT = 0
        Total_NFCBACT_N = 0
        Total_FCBACT = 0
        Total_FCBACT_N = 0
        Total_BACT = 0
        Total_BACT_N = 0
        Total_PEPUP = 0
        Total_PEPUP_N = 0

        For FdLoc = 0 To NF - 1   'advance feed location
            ' Bacteria grown per feed are yield × degraded carbohydrate, split into those grown on
            ' NSC and those grown on fibre.
            NFCBACT(FdLoc) = (Y_CA(FdLoc) * RDCA(FdLoc)) + (Y_CB1(FdLoc) * RDCB1(FdLoc))
            NFCBACT_N(FdLoc) = 0.1 * NFCBACT(FdLoc)
            FCBACT(FdLoc) = Y_CB2(FdLoc) * RDCB2(FdLoc)
            FCBACT_N(FdLoc) = 0.1 * FCBACT(FdLoc)
            BACT(FdLoc) = NFCBACT(FdLoc) + FCBACT(FdLoc)
            BACT_N(FdLoc) = 0.1 * BACT(FdLoc)
            ' NAllowableBact starts as the full yield; a nitrogen shortfall found by
            ' BacterialNitrogen can replace it with a smaller share before the composition loop
            ' below reads it.
            NAllowableBact(FdLoc) = BACT(FdLoc)
            Total_NFCBACT = Total_NFCBACT + NFCBACT(FdLoc)
            Total_NFCBACT_N = Total_NFCBACT_N + NFCBACT_N(FdLoc)
            Total_FCBACT = Total_FCBACT + FCBACT(FdLoc)
            Total_FCBACT_N = Total_FCBACT_N + FCBACT_N(FdLoc)
            Total_BACT = Total_BACT + BACT(FdLoc)
            Total_BACT_N = Total_BACT_N + BACT_N(FdLoc)
        Next FdLoc

        ' Must follow the totals above and the RDP totals and passage rates computed earlier in
        ' this method, all of which it reads.
        BacterialNitrogen()

        ReDim REBTP(NF - 1), REBCW(NF - 1), REBNA(NF - 1), REBCHO(NF - 1), REBFAT(NF - 1), REBASH(NF - 1)

        TotalREBTP = 0
        TotalREBCW = 0
        TotalREBNA = 0
        TotalREBCHO = 0
        TotalREBFAT = 0
        TotalREBASH = 0

        For FdLoc = 0 To NF - 1   'advance feed location
            ' Bacterial components are the Micro* fractions of the allowed bacteria; fat and ash
            ' use fixed shares of 0.12 and 0.044.
            REBTP(FdLoc) = MicroPB1 * NAllowableBact(FdLoc)
            REBCW(FdLoc) = MicroPC * NAllowableBact(FdLoc)
            REBNA(FdLoc) = MicroPA * NAllowableBact(FdLoc)
            REBCHO(FdLoc) = (MicroCA * NAllowableBact(FdLoc)) + (MicroCB1 * NAllowableBact(FdLoc))
            REBFAT(FdLoc) = 0.12 * NAllowableBact(FdLoc)
            REBASH(FdLoc) = 0.044 * NAllowableBact(FdLoc)
            TotalREBTP = TotalREBTP + REBTP(FdLoc)
            TotalREBCW = TotalREBCW + REBCW(FdLoc)
            TotalREBNA = TotalREBNA + REBNA(FdLoc)
            TotalREBCHO = TotalREBCHO + REBCHO(FdLoc)
            TotalREBFAT = TotalREBFAT + REBFAT(FdLoc)
            TotalREBASH = TotalREBASH + REBASH(FdLoc)
        Next FdLoc

    End Sub

    ''' <summary>
    ''' Balances bacterial N: peptide taken up by NSC bacteria while peptides stay in the rumen,
    ''' dietary ammonia and recycled N against what the bacteria need. Its results feed
    ''' RuminalEscape (PepPassage), the maintenance urea cost and ProteinRequirements (RumenNBal,
    ''' RecycledN), and a shortfall can call RuminalDeficiencyAdjustment.
    ''' </summary>
    Sub BacterialNitrogen()

        'ruminal passage/turnover computation

        'NSC microbial crude protein calc

        '--Variables for solid digesta********

        SolidPsg = KpForage / 100                     'Divide KpForage by 100
        ' KpForage is in percent, so 3.63 gives SolidPsg 0.0363 and a turnover of about 27.6.
        SolidTurn = 1 / SolidPsg                                'Divide 1 by SolidPsg

        '--Variables for liquid digesta***********
        LiqPsg = KpLiquid
        ' KpLiquid 8.18 gives survival 0.918 and LiqGrowth 1.089.
        LiqSurvival = (1 - (LiqPsg / 100))              'Survival of liquid digesta
        If LiqPsg > 0 Then
            LiqGrowth = (1 / LiqSurvival)   'Calculate growth rate of rumen digesta
        Else
            LiqGrowth = 0
        End If

        UptakeCoef = 7                              'Uptake coefficient

        If KpForage > 0 Then                    'Calculate hourly bacterial rate using NSC (starch + sugar)
            ' Daily NSC bacteria are spread over 24 hours and scaled by the solid turnover.
            NSC_Rumen_Bact = (Total_NFCBACT / 24) * SolidTurn
        Else
            NSC_Rumen_Bact = 0
        End If

        ' Uptake is 7 percent of that hourly bacterial amount.
        NSC_Bact_Peptide_Uptake = NSC_Rumen_Bact * UptakeCoef * 0.01       'Calculate Bacterial Peptide uptake

        HourlyRDPEP = TotalRDPEP / 24               'Calculate Rumen Degraded Protein Intake (Hourly_RDPEP)

        'Calculate disappearance time
        If (HourlyRDPEP > 0) And (NSC_Bact_Peptide_Uptake > 0) And (LiqGrowth > 1) Then
            ' NPer from the Visual Basic financial functions returns how many periods an
            ' end-of-period payment of the uptake, compounding at LiqGrowth - 1, takes to build up
            ' HourlyRDPEP; both rates are divided by 3600 and the period count by 3600 again. The
            ' guard keeps the rate and payment positive, so NPer has a solution.
            DisappTime = NPer((LiqGrowth - 1) / 3600, -1 * (NSC_Bact_Peptide_Uptake / 3600), 0, HourlyRDPEP, DueDate.EndOfPeriod) / 3600
        Else
            DisappTime = 0
        End If

        ' Uptake cannot exceed the peptide supplied in the hour; the rest passes out, floored at
        ' 0, and both are turned back into daily amounts.
        If ((NSC_Bact_Peptide_Uptake * DisappTime) > HourlyRDPEP) Then
            PepUptake = HourlyRDPEP
        Else
            PepUptake = (NSC_Bact_Peptide_Uptake * DisappTime)
        End If
        PepPassage = (HourlyRDPEP - PepUptake)
        If PepPassage < 0 Then PepPassage = 0

        PepUptake = PepUptake * 24
        PepPassage = PepPassage * 24

        '**Calculate Peptide balance

        PEPBAL = (PepUptake / 6.25) - (0.66 * Total_NFCBACT_N)
        PEPBALper = (PEPBAL / (0.66 * Total_NFCBACT_N)) * 100

        NSC_Bact_Pep_N_Avail = PepUptake / 6.25
        ' The required peptide N equals two thirds of NFC bacterial N, because 0.625 / 6.25 is the
        ' 0.1 N share used for Total_NFCBACT_N.
        NSC_Bact_Pep_N_Req = ((2 / 3) * Total_NFCBACT * 0.625) / 6.25
        NSC_Bact_Pep_N_Diff = NSC_Bact_Pep_N_Avail - NSC_Bact_Pep_N_Req
        ' Peptide N beyond that need is counted as ammonia available to the bacteria.
        If NSC_Bact_Pep_N_Diff > 0 Then
            NSC_Bact_NH3 = NSC_Bact_Pep_N_Diff
        Else
            NSC_Bact_NH3 = 0
        End If

        ' Recycled N is a quadratic share of dietary N in pTotalProtein: 15 gives (121.7 - 180.15
        ' + 72.79) / 100 = 0.143 of TotalProtein / 6.25.
        RecycledN = ((121.7 - (12.01 * pTotalProtein) + (0.3235 * (pTotalProtein ^ 2))) / 100) * (TotalProtein / 6.25)
        NSC_Diet_NH3 = TotalRDPA / 6.25

        NSC_Rum_Avail_NH3 = NSC_Bact_NH3 + NSC_Diet_NH3 + RecycledN
        ' NSC bacteria need ammonia N equal to 3.4 percent of their mass.
        NSC_Rum_Req_NH3 = ((0.34 * Total_NFCBACT) * 0.625) / 6.25
        NSC_Rum_Diff_NH3 = NSC_Rum_Avail_NH3 - NSC_Rum_Req_NH3
        ' Only the ammonia left after the NSC bacteria is offered to the fibre bacteria.
        If NSC_Rum_Diff_NH3 > 0 Then
            SC_Rum_Avail_NH3 = NSC_Rum_Diff_NH3
        Else
            SC_Rum_Avail_NH3 = 0
        End If

        ' Fibre bacteria take all of their N, 10 percent of their mass, as ammonia.
        SC_Rum_Req_NH3 = (0.625 * Total_FCBACT) / 6.25

        SC_Rum_Diff_NH3 = SC_Rum_Avail_NH3 - SC_Rum_Req_NH3

        Total_Bact_N_Avail = NSC_Bact_Pep_N_Avail + NSC_Diet_NH3 + RecycledN
        ' With the default Micro* protein fractions, which sum to 0.625, the requirement is 0.1 ×
        ' Total_BACT.
        Total_Bact_N_Req = Total_BACT * (MicroPA + MicroPB1 + MicroPB2 + MicroPB3 + MicroPC) / 6.25
        Total_Bact_N_Diff = Total_Bact_N_Avail - Total_Bact_N_Req
        RumenNBal = Total_Bact_N_Diff
        ' RumenNBalper is the balance as percent of the requirement.
        RumenNBalper = (Total_Bact_N_Diff / Total_Bact_N_Req) * 100

        ' Urinary excess leaves out recycled N and is floored at 0.
        Bact_Urinary_N_Excess = Total_Bact_N_Diff - RecycledN

        If Bact_Urinary_N_Excess < 0 Then Bact_Urinary_N_Excess = 0
        ' Reset on each run, so they read 0 and Nothing unless the adjustment runs.
        FC_RED_Ratio = 0
        FCRed = Nothing
        ' Only a deficit, with UseRumDefAdj set, cuts bacterial growth; that call also rebuilds
        ' NAllowableBact and FCRed.
        If Total_Bact_N_Diff < 0 And UseRumDefAdj Then RuminalDeficiencyAdjustment()

    End Sub

    ''' <summary>
    ''' Cuts each feed's bacteria to the total the available N supports, in proportion to the feed's
    ''' share of Total_BACT, and turns the fibre bacteria removed into fibre and B3 protein left
    ''' undegraded. It rewrites RDCB2, RDPB3, FCBACT, NFCBACT, BACT and the related totals that
    ''' RuminalEscape reads.
    ''' </summary>
    Sub RuminalDeficiencyAdjustment()

        ' ReDim discards the full-yield NAllowableBact from RationDegradation; feeds with BACT 0
        ' are skipped below and keep 0 here.
        ReDim EFCBACT_Ratio(NF - 1), EBACT_Ratio(NF - 1), BactRed(NF - 1), FCBactRed(NF - 1), FCRed(NF - 1)
        ReDim PRT_B3_Undegraded(NF - 1), NAllowableBact(NF - 1)

        Dim QtyF As Single
        Dim FeedName As String
        Dim FdLoc As Integer

        Dim Sum_FCRed As Single
        Dim Old_RDCB2 As Single

        Dim Feed As clsFeed

        Sum_FCRed = 0
        ' The old degraded-fibre total is kept for FC_RED_Ratio before the total is rebuilt.
        Old_RDCB2 = TotalRDCB2

        ' Bacteria are 10 percent N, so ×6.25 / 0.625 = ×10 turns available N into allowed
        ' bacteria: 20 of N allows 200.
        TotalNAllowableBact = Total_Bact_N_Avail * 6.25 / 0.625
        ' These two totals are summed again below from the reduced values of the feeds that have
        ' bacteria.
        TotalRDPB3 = 0
        TotalRDCB2 = 0

        FdLoc = -1 'variable used track current feed
        For Each Feed In Ration

            FdLoc = FdLoc + 1 'advance feed location
            FeedName = Feed.FeedName
            QtyF = QtyFed(FdLoc)

            If BACT(FdLoc) > 0 Then
                ' Example: a feed with 60 of Total_BACT 200 and 150 allowed in all gets 45, a cut
                ' of 15; with half its bacteria from fibre, FCBACT and NFCBACT each fall by 7.5.
                EFCBACT_Ratio(FdLoc) = FCBACT(FdLoc) / BACT(FdLoc)
                EBACT_Ratio(FdLoc) = BACT(FdLoc) / Total_BACT
                NAllowableBact(FdLoc) = TotalNAllowableBact * EBACT_Ratio(FdLoc)
                BactRed(FdLoc) = BACT(FdLoc) - NAllowableBact(FdLoc)
                FCBactRed(FdLoc) = BactRed(FdLoc) * EFCBACT_Ratio(FdLoc)
                FCBACT(FdLoc) = FCBACT(FdLoc) - FCBactRed(FdLoc)
                NFCBACT(FdLoc) = NFCBACT(FdLoc) - (BactRed(FdLoc) * (1 - EFCBACT_Ratio(FdLoc)))
                If Y_CB2(FdLoc) > 0 Then
                    ' Dividing the fibre-bacteria cut by the fibre yield gives the fibre left
                    ' undegraded: 7.5 at yield 0.4 is 18.75.
                    FCRed(FdLoc) = FCBactRed(FdLoc) / Y_CB2(FdLoc)
                Else
                    FCRed(FdLoc) = 0
                End If

                Sum_FCRed = Sum_FCRed + FCRed(FdLoc)

                If QtyF > 0 Then
                    ' PB3 / (QtyF × 1000) is B3 as a share of the feed on the same scale, so this
                    ' is the B3 protein held in that undegraded fibre.
                    PRT_B3_Undegraded(FdLoc) = FCRed(FdLoc) * (PB3(FdLoc) / (QtyF * 1000))
                Else
                    PRT_B3_Undegraded(FdLoc) = 0
                End If

                RDCB2(FdLoc) = RDCB2(FdLoc) - FCRed(FdLoc)
                ' RDPB3 is floored at 0; RDCB2 gets no floor.
                If (RDPB3(FdLoc) - PRT_B3_Undegraded(FdLoc)) > 0 Then
                    RDPB3(FdLoc) = RDPB3(FdLoc) - PRT_B3_Undegraded(FdLoc)
                Else
                    RDPB3(FdLoc) = 0
                End If

                TotalRDCB2 = TotalRDCB2 + RDCB2(FdLoc)
                TotalRDPB3 = TotalRDPB3 + RDPB3(FdLoc)

            End If
        Next Feed

        Total_FCBACT = 0
        Total_FCBACT_N = 0
        Total_BACT = 0
        Total_BACT_N = 0

        ' After the cut BACT equals the allowed amount, so NAllowableBact is copied back from it
        ' for the composition loop in RationDegradation.
        For FdLoc = 0 To NF - 1         'advance feed location
            FCBACT_N(FdLoc) = 0.1 * FCBACT(FdLoc)
            BACT(FdLoc) = NFCBACT(FdLoc) + FCBACT(FdLoc)
            BACT_N(FdLoc) = 0.1 * BACT(FdLoc)
            NAllowableBact(FdLoc) = BACT(FdLoc)
            Total_FCBACT = Total_FCBACT + FCBACT(FdLoc)
            Total_FCBACT_N = Total_FCBACT_N + FCBACT_N(FdLoc)
            Total_BACT = Total_BACT + BACT(FdLoc)
            Total_BACT_N = Total_BACT_N + BACT_N(FdLoc)
        Next FdLoc

        If Old_RDCB2 > 0 Then
            ' FC_RED_Ratio is the undegraded fibre as percent of the old degraded fibre: 18.75 of
            ' 250 gives 7.5.
            FC_RED_Ratio = 100 * Sum_FCRed / Old_RDCB2
        Else
            FC_RED_Ratio = 0
        End If
    End Sub

    ''' <summary>
    ''' Works out what leaves the rumen undegraded per feed, what the intestine digests from it and
    ''' from bacteria, what reaches feces by source, and metabolizable protein. It reads Kp, the
    ''' fraction arrays, the RDP arrays and PepPassage from RationDegradation and BacterialNitrogen,
    ''' and FCRed when the deficiency adjustment ran.
    ''' </summary>
    Sub RuminalEscape() '9.00 rumen escape calculation
        ReDim REPA(NF - 1), REPB1(NF - 1), REPB2(NF - 1), REPB3(NF - 1), REPC(NF - 1), RECA(NF - 1), RECB1(NF - 1), RECB2(NF - 1), RECC(NF - 1)

        Dim QtyF As Single
        Dim FdLoc As Integer

        Dim Feed As clsFeed

        TotalREPA = 0
        TotalREPB1 = 0
        TotalREPB2 = 0
        TotalREPB3 = 0
        TotalREPC = 0
        TotalRECA = 0
        TotalRECB1 = 0
        TotalRECB2 = 0
        TotalRECC = 0
        FdLoc = -1
        For Each Feed In Ration
            FdLoc = FdLoc + 1
            ' Escape is Kp / (kd + Kp), the complement of the degraded share, so RDPA + REPA = PA
            ' when RDPA was not floored.
            REPA(FdLoc) = PA(FdLoc) * (Kp(FdLoc) / (Feed.Protein_A + Kp(FdLoc)))

            If TotalRDPEP > 0 Then
                ' Peptides that passed out unused are shared among B1, B2 and B3 by each
                ' fraction's part of TotalRDPEP.
                REPB1(FdLoc) = (PB1(FdLoc) * (Kp(FdLoc) / (Feed.Protein_B1 + Kp(FdLoc))) + (PepPassage * (RDPB1(FdLoc) / TotalRDPEP)))
                REPB2(FdLoc) = (PB2(FdLoc) * (Kp(FdLoc) / (Feed.Protein_B2 + Kp(FdLoc))) + (PepPassage * (RDPB2(FdLoc) / TotalRDPEP)))
                REPB3(FdLoc) = PB3(FdLoc) * (Kp(FdLoc) / (Feed.Protein_B3 + Kp(FdLoc))) + (PepPassage * (RDPB3(FdLoc) / TotalRDPEP))
            Else
                REPB1(FdLoc) = PB1(FdLoc) * (Kp(FdLoc) / (Feed.Protein_B1 + Kp(FdLoc)))
                REPB2(FdLoc) = PB2(FdLoc) * (Kp(FdLoc) / (Feed.Protein_B2 + Kp(FdLoc)))
                REPB3(FdLoc) = PB3(FdLoc) * (Kp(FdLoc) / (Feed.Protein_B3 + Kp(FdLoc)))
            End If

            REPC(FdLoc) = PC(FdLoc) ' assumed indigestible C is constant throughout tract

            TotalREPA = TotalREPA + REPA(FdLoc)
            TotalREPB1 = TotalREPB1 + REPB1(FdLoc)
            TotalREPB2 = TotalREPB2 + REPB2(FdLoc)
            TotalREPB3 = TotalREPB3 + REPB3(FdLoc)
            TotalREPC = TotalREPC + REPC(FdLoc)

            RECA(FdLoc) = CA(FdLoc) * (Kp(FdLoc) / (Feed.CHO_A + Kp(FdLoc)))
            RECB1(FdLoc) = CB1(FdLoc) * (Kp(FdLoc) / (Feed.CHO_B1 + Kp(FdLoc)))
            ' FCRed exists only when RuminalDeficiencyAdjustment ran in this run. The fibre it held
            ' back from degradation is added to escape here.
            If Not IsNothing(FCRed) Then
                RECB2(FdLoc) = (CB2(FdLoc) * (Kp(FdLoc) / (Kd_Adj(FdLoc) + Kp(FdLoc))) + FCRed(FdLoc))
            Else
                RECB2(FdLoc) = CB2(FdLoc) * (Kp(FdLoc) / (Kd_Adj(FdLoc) + Kp(FdLoc)))

            End If
            RECC(FdLoc) = CC(FdLoc) 'assumed indigestible C is constant throughout tract
            TotalRECA = TotalRECA + RECA(FdLoc)
            TotalRECB1 = TotalRECB1 + RECB1(FdLoc)
            TotalRECB2 = TotalRECB2 + RECB2(FdLoc)
            TotalRECC = TotalRECC + RECC(FdLoc)
        Next Feed

        ReDim DIGPB1(NF - 1), DIGPB2(NF - 1), DIGPB3(NF - 1), DIGFP(NF - 1), DIGBTP(NF - 1), DIGBNA(NF - 1), DIGP(NF - 1)
        ReDim DIGFC(NF - 1), DIGBC(NF - 1), DIGC(NF - 1), REFAT(NF - 1), DIGFF(NF - 1), DIGBF(NF - 1), DIGF(NF - 1)

        ReDim DIGPA(NF - 1), DIGCA(NF - 1), DIGCB1(NF - 1), DIGCB2(NF - 1)

        MPBact = 0
        MPFeed = 0
        TotalDIGCA = 0
        TotalDIGCB1 = 0
        TotalDIGCB2 = 0
        TotalDIGPA = 0
        TotalDIGPB1 = 0
        TotalDIGPB2 = 0
        TotalDIGPB3 = 0
        TotalDIGFat = 0
        TotalDIGAsh = 0
        FdLoc = -1
        For Each Feed In Ration
            ' The ID_ fields are the feed's percent intestinal digestibility of each escaped
            ' fraction.
            FdLoc = FdLoc + 1
            '***CP
            DIGPA(FdLoc) = (Feed.ID_Protein_A / 100) * REPA(FdLoc)
            TotalDIGPA = TotalDIGPA + DIGPA(FdLoc)
            DIGPB1(FdLoc) = (Feed.ID_Protein_B1 / 100) * REPB1(FdLoc)
            TotalDIGPB1 = TotalDIGPB1 + DIGPB1(FdLoc)
            DIGPB2(FdLoc) = (Feed.ID_Protein_B2 / 100) * REPB2(FdLoc)
            TotalDIGPB2 = TotalDIGPB2 + DIGPB2(FdLoc)
            DIGPB3(FdLoc) = (Feed.ID_Protein_B3 / 100) * REPB3(FdLoc)
            TotalDIGPB3 = TotalDIGPB3 + DIGPB3(FdLoc)
            ' Digested feed protein counts only B1, B2 and B3; A is digested into DIGPA but left
            ' out of DIGFP.
            DIGFP(FdLoc) = DIGPB1(FdLoc) + DIGPB2(FdLoc) + DIGPB3(FdLoc)
            ' Bacterial true protein and nucleic acids are taken as wholly digested.
            DIGBTP(FdLoc) = REBTP(FdLoc)
            DIGBNA(FdLoc) = REBNA(FdLoc)
            DIGP(FdLoc) = DIGFP(FdLoc) + DIGBTP(FdLoc) + DIGBNA(FdLoc)
            '***C
            DIGFC(FdLoc) = (((Feed.ID_CHO_A / 100) * RECA(FdLoc)) + ((Feed.ID_CHO_B1 / 100) * RECB1(FdLoc)) + ((Feed.ID_CHO_B2 / 100) * RECB2(FdLoc)))
            DIGCA(FdLoc) = (Feed.ID_CHO_A / 100) * RECA(FdLoc)
            DIGCB1(FdLoc) = (Feed.ID_CHO_B1 / 100) * RECB1(FdLoc)
            DIGCB2(FdLoc) = (Feed.ID_CHO_B2 / 100) * RECB2(FdLoc)
            TotalDIGCA = TotalDIGCA + DIGCA(FdLoc)
            TotalDIGCB1 = TotalDIGCB1 + DIGCB1(FdLoc)
            TotalDIGCB2 = TotalDIGCB2 + DIGCB2(FdLoc)
            ' 95 percent of bacterial carbohydrate and fat is digested; the other 5 percent goes
            ' to feces as FEBC and FEBF.
            DIGBC(FdLoc) = 0.95 * REBCHO(FdLoc)
            DIGC(FdLoc) = DIGFC(FdLoc) + DIGBC(FdLoc)
            ' All fat escapes the rumen unchanged.
            REFAT(FdLoc) = Fat(FdLoc)
            '***F
            DIGFF(FdLoc) = (Feed.ID_Fat / 100) * REFAT(FdLoc)
            TotalDIGFat = TotalDIGFat + DIGFF(FdLoc)
            DIGBF(FdLoc) = 0.95 * REBFAT(FdLoc)
            DIGF(FdLoc) = DIGFF(FdLoc) + DIGBF(FdLoc)
            TotalDIGAsh = TotalDIGAsh + (Feed.ID_Ash / 100 * Ash(FdLoc))
            MPBact = MPBact + DIGBTP(FdLoc) 'microbial protein digestible intestine
            MPFeed = MPFeed + DIGFP(FdLoc) 'feed protein
        Next Feed

        ' Each digested total as percent of what escaped.
        DIGPAConc = TotalDIGPA * 100 / TotalREPA
        DIGPB1Conc = TotalDIGPB1 * 100 / TotalREPB1
        DIGPB2Conc = TotalDIGPB2 * 100 / TotalREPB2
        DIGPB3Conc = TotalDIGPB3 * 100 / TotalREPB3
        DIGCAConc = TotalDIGCA * 100 / TotalRECA
        DIGCB1Conc = TotalDIGCB1 * 100 / TotalRECB1
        DIGCB2Conc = TotalDIGCB2 * 100 / TotalRECB2
        DIGFatConc = TotalDIGFat * 100 / TotalFat
        DIGAshConc = TotalDIGAsh * 100 / TotalAsh

        'Total Feed Undegraded
        '**Protein**
        ReDim FEPB3(NF - 1), FEPC(NF - 1), FEFP(NF - 1), FECB1(NF - 1), FECB2(NF - 1), FECC(NF - 1), FEFC(NF - 1), FEFC(NF - 1)
        ReDim FEFA(NF - 1), FEFF(NF - 1)
        TotalFEPB3 = 0
        TotalFEPC = 0
        TotalFEFP = 0
        TotalFECB1 = 0
        TotalFECB2 = 0
        TotalFECC = 0
        TotalFEFC = 0
        TotalFEFA = 0
        TotalFEFF = 0
        FdLoc = -1
        For Each Feed In Ration
            FdLoc = FdLoc + 1
            ' Fecal feed protein is undigested B3 plus all of C, and fecal carbohydrate is
            ' undigested CB1 and CB2 plus all of CC; escaped CA is not counted in feces.
            FEPB3(FdLoc) = (1 - (Feed.ID_Protein_B3 / 100)) * REPB3(FdLoc)
            FEPC(FdLoc) = REPC(FdLoc) ' assumed undegraded C is constant throughout tract
            FEFP(FdLoc) = FEPB3(FdLoc) + FEPC(FdLoc)
            FECB1(FdLoc) = (1 - (Feed.ID_CHO_B1 / 100)) * RECB1(FdLoc)
            FECB2(FdLoc) = (1 - (Feed.ID_CHO_B2 / 100)) * RECB2(FdLoc)
            FECC(FdLoc) = RECC(FdLoc) ' assumed undegraded C is constant throughout tract
            FEFC(FdLoc) = FECB1(FdLoc) + FECB2(FdLoc) + FECC(FdLoc)
            FEFA(FdLoc) = Ash(FdLoc) * (1 - (Feed.ID_Ash / 100))
            FEFF(FdLoc) = (1 - (Feed.ID_Fat / 100)) * REFAT(FdLoc)
            TotalFEPB3 = TotalFEPB3 + FEPB3(FdLoc)
            TotalFEPC = TotalFEPC + FEPC(FdLoc)
            TotalFEFP = TotalFEFP + FEFP(FdLoc)
            TotalFECB1 = TotalFECB1 + FECB1(FdLoc)
            TotalFECB2 = TotalFECB2 + FECB2(FdLoc)
            TotalFECC = TotalFECC + FECC(FdLoc)
            TotalFEFC = TotalFEFC + FEFC(FdLoc)
            TotalFEFA = TotalFEFA + FEFA(FdLoc)
            TotalFEFF = TotalFEFF + FEFF(FdLoc)
        Next Feed
        'microbial protein not undigestible
        ReDim FEBCW(NF - 1), FEBCP(NF - 1), FEBC(NF - 1), FEBF(NF - 1), FEBASH(NF - 1), FEBACT(NF - 1)
        TotalFEBCW = 0
        TotalFEBCP = 0
        TotalFEBC = 0
        TotalFEBF = 0
        TotalFEBASH = 0
        TotalFEBACT = 0
        For FdLoc = 0 To NF - 1   'advance feed location
            ' All bacterial cell-wall protein goes to feces, and FEBCP repeats it; half of
            ' bacterial ash goes there too.
            FEBCW(FdLoc) = REBCW(FdLoc)
            FEBCP(FdLoc) = FEBCW(FdLoc)
            FEBC(FdLoc) = 0.05 * REBCHO(FdLoc) 'degradable part leaves the tract
            FEBF(FdLoc) = 0.05 * REBFAT(FdLoc) 'degradable part leaves the tract
            FEBASH(FdLoc) = 0.5 * REBASH(FdLoc)
            FEBACT(FdLoc) = FEBC(FdLoc)
            TotalFEBCW = TotalFEBCW + FEBCW(FdLoc)
            TotalFEBCP = TotalFEBCP + FEBCP(FdLoc)
            TotalFEBC = TotalFEBC + FEBC(FdLoc)
            TotalFEBF = TotalFEBF + FEBF(FdLoc)
            TotalFEBASH = TotalFEBASH + FEBASH(FdLoc)
            TotalFEBACT = TotalFEBACT + FEBACT(FdLoc)
        Next FdLoc
        '**Energy ***
        ReDim FECHO(NF - 1), IDM(NF - 1), FEENGF(NF - 1), FEENGA(NF - 1)
        TotalFECHO = 0
        TotalIDM = 0
        TotalFEENGF = 0
        TotalFEENGA = 0
        FdLoc = -1
        For Each Feed In Ration
            FdLoc = FdLoc + 1
            QtyF = QtyFed(FdLoc)
            ' Endogenous fecal fat and ash are fixed shares of intake on the ×1000 scale: 1.5 fed
            ' gives 17.85 and 25.5.
            FEENGF(FdLoc) = 0.0119 * QtyF * 1000
            If FEENGF(FdLoc) < 0 Then FEENGF(FdLoc) = 0
            FEENGA(FdLoc) = 0.017 * QtyF * 1000
            If FEENGA(FdLoc) < 0 Then FEENGA(FdLoc) = 0
            FECHO(FdLoc) = FEFC(FdLoc) + FEBC(FdLoc)
            ' IDM sums every fecal part and divides by 0.91, making that sum 91 percent of IDM: a
            ' sum of 300 gives 329.7.
            IDM(FdLoc) = (FEFP(FdLoc) + FEBCP(FdLoc) + FECHO(FdLoc) + (FEFF(FdLoc) + FEBF(FdLoc) + FEENGF(FdLoc)) + (FEFA(FdLoc) + FEBASH(FdLoc) + FEENGA(FdLoc))) / 0.91
            If IDM(FdLoc) < 0 Then IDM(FdLoc) = 0
            TotalFECHO = TotalFECHO + FECHO(FdLoc)
            TotalIDM = TotalIDM + IDM(FdLoc)
            TotalFEENGF = TotalFEENGF + FEENGF(FdLoc)
            TotalFEENGA = TotalFEENGA + FEENGA(FdLoc)
        Next Feed
        ReDim FEENGP(NF - 1), FEPROT(NF - 1), FEFAT(NF - 1), FEASH(NF - 1), FETOTAL(NF - 1)
        TotalFEENGP = 0
        TotalFEPROT = 0
        TotalFEFAT = 0
        TotalFEASH = 0
        FFA_FecalOutput = 0
        FdLoc = -1
        For Each Feed In Ration
            FdLoc = FdLoc + 1
            QtyF = QtyFed(FdLoc)
            ' FOM_CNCPS and FOM_IDM set endogenous protein at 9 percent of IDM; FOM_DMI uses 30 ×
            ' the amount fed, without the ×1000 scale, so 1.5 fed gives 45.
            If FOM_Mode = FOM_Mode_Enum.FOM_CNCPS Or FOM_Mode = FOM_Mode_Enum.FOM_IDM Then
                FEENGP(FdLoc) = 0.09 * IDM(FdLoc) 'undegraded CP = 0.09 IDM
            Else
                FEENGP(FdLoc) = 30 * QtyFed(FdLoc)
            End If
            If FEENGP(FdLoc) < 0 Then FEENGP(FdLoc) = 0
            ' Only FOM_CNCPS adds bacterial cell-wall protein to fecal protein.
            If FOM_Mode = FOM_Mode_Enum.FOM_CNCPS Then
                FEPROT(FdLoc) = FEFP(FdLoc) + FEBCP(FdLoc) + FEENGP(FdLoc)
            Else
                FEPROT(FdLoc) = FEFP(FdLoc) + FEENGP(FdLoc)
            End If
            If FEPROT(FdLoc) < 0 Then FEPROT(FdLoc) = 0
            FEFAT(FdLoc) = FEFF(FdLoc) + FEENGF(FdLoc)
            If FEFAT(FdLoc) < 0 Then FEFAT(FdLoc) = 0
            FEASH(FdLoc) = FEFA(FdLoc) + FEENGA(FdLoc)
            If FEASH(FdLoc) < 0 Then FEASH(FdLoc) = 0
            ' FETOTAL, summed into FFA_FecalOutput, is fecal protein, carbohydrate, fat and ash
            ' per feed.
            FETOTAL(FdLoc) = FEPROT(FdLoc) + FECHO(FdLoc) + FEFAT(FdLoc) + FEASH(FdLoc)
            If FETOTAL(FdLoc) < 0 Then FETOTAL(FdLoc) = 0
            TotalFEENGP = TotalFEENGP + FEENGP(FdLoc)
            TotalFEPROT = TotalFEPROT + FEPROT(FdLoc)
            TotalFEFAT = TotalFEFAT + FEFAT(FdLoc)
            TotalFEASH = TotalFEASH + FEASH(FdLoc)
            FFA_FecalOutput = FFA_FecalOutput + FETOTAL(FdLoc)
        Next Feed

        ReDim MP(NF - 1)
        MPI = 0 'metabolizable protein intake
        For FdLoc = 0 To NF - 1
            ' MP is digested protein less bacterial nucleic acids, that is, digested feed B
            ' protein plus bacterial true protein.
            MP(FdLoc) = DIGP(FdLoc) - DIGBNA(FdLoc)
            MPI = MPI + MP(FdLoc)
        Next FdLoc

        ' MP per unit of DMI.
        MPConc = MPI / DMI

    End Sub

    ''' <summary>
    ''' Derives TDN per feed as intake minus fecal output for protein, carbohydrate and 2.25 × fat,
    ''' then ME and NE concentrations. Apparent TDN subtracts fecal totals that include endogenous
    ''' and bacterial parts (FEPROT, FECHO, FEFAT); true TDN subtracts feed residues only (FEFP,
    ''' FEFC, FEFF). It needs RuminalEscape from the same run.
    ''' </summary>
    Public Sub RationEnergy()

        '**** Ration Energy Section ****

        Dim QtyF As Single
        Dim Feed As clsFeed

        Dim FdLoc As Integer

        ReDim TDN_App(NF - 1), Frac_TDN_App(NF - 1), TDN_True(NF - 1), Frac_TDN_True(NF - 1)

        TotalAppTDN = 0
        TotalFracAppTDN = 0
        TotalTrueTDN = 0
        TotalFracTrueTDN = 0

        FdLoc = -1
        For Each Feed In Ration
            FdLoc = FdLoc + 1
            QtyF = QtyFed(FdLoc)

            ' Feeds with nothing fed keep the zeros left by ReDim.
            If QtyF > 0 Then
                ' A feed whose protein fractions reach 100 percent of DM gets no TDN.
                If pPA(FdLoc) + pPB1(FdLoc) + pPB2(FdLoc) + pPB3(FdLoc) + pPC(FdLoc) < 100 Then
                    TDN_App(FdLoc) = Protein(FdLoc) - FEPROT(FdLoc) + (CHO(FdLoc) - FECHO(FdLoc)) + (2.25 * (Fat(FdLoc) - FEFAT(FdLoc)))
                    Frac_TDN_App(FdLoc) = TDN_App(FdLoc) / (QtyF * 1000)
                    TDN_True(FdLoc) = Protein(FdLoc) - FEFP(FdLoc) + (CHO(FdLoc) - FEFC(FdLoc)) + (2.25 * (Fat(FdLoc) - FEFF(FdLoc)))
                    Frac_TDN_True(FdLoc) = TDN_True(FdLoc) / (QtyF * 1000)
                Else
                    TDN_App(FdLoc) = 0
                    Frac_TDN_App(FdLoc) = 0
                    TDN_True(FdLoc) = 0
                    Frac_TDN_True(FdLoc) = 0
                End If
                TotalAppTDN = TotalAppTDN + TDN_App(FdLoc)
                TotalTrueTDN = TotalTrueTDN + TDN_True(FdLoc)
            End If
            ' Recomputed on each pass, so the value after the loop covers all feeds.
            TotalFracAppTDN = TotalAppTDN / (DMI * 1000)
            TotalFracTrueTDN = TotalTrueTDN / (DMI * 1000)
        Next Feed

        ReDim MEng(NF - 1), MEng_Conc(NF - 1)
        MEI = 0 'ME intake

        FdLoc = -1
        For Each Feed In Ration
            FdLoc = FdLoc + 1
            QtyF = QtyFed(FdLoc)
            ' ME is TDN on the QtyFed scale × 4.409 × 0.82: TDN_App 1000 gives 3.615.
            MEng(FdLoc) = ((TDN_App(FdLoc) / 1000) * 4.409 * 0.82)
            If QtyF > 0 Then
                MEng_Conc(FdLoc) = MEng(FdLoc) / QtyF
            Else
                MEng_Conc(FdLoc) = 0
            End If
            MEI = MEI + MEng(FdLoc)
        Next Feed

        If DMI > 0 Then
            TotalMEConc = MEI / DMI
        Else
            TotalMEConc = 0
        End If

        ReDim NEl_Conc(NF - 1), NEm_Conc(NF - 1), NEg_Conc(NF - 1), NEl(NF - 1), NEg(NF - 1), NEm_(NF - 1)
        TotalNEmConc = 0
        TotalNEgConc = 0
        TotalNElConc = 0

        FdLoc = -1
        For Each Feed In Ration
            FdLoc = FdLoc + 1
            QtyF = QtyFed(FdLoc)

            'concentration of lactation net energy
            NEl_Conc(FdLoc) = MEng_Conc(FdLoc) * kl
            ' Lactating types take NEm equal to NEl and leave NEg_Conc at 0.
            If AnimalType = "Lactating Ewe" Or AnimalType = "Lactating Does" Then

                NEm_Conc(FdLoc) = NEl_Conc(FdLoc)
            Else
                ' Zero ME gives zero NEm here; the cubic would give -1.12.
                If MEng_Conc(FdLoc) = 0 Then
                    NEm_Conc(FdLoc) = 0
                Else
                    ' Cubic in ME concentration: ME 2.5 gives NEm 1.61 and NEg 1.00.
                    NEm_Conc(FdLoc) = ((1.37 * MEng_Conc(FdLoc)) - (0.138 * (MEng_Conc(FdLoc)) ^ 2) + (0.0105 * (MEng_Conc(FdLoc) ^ 3)) - 1.12)
                    NEg_Conc(FdLoc) = ((1.42 * MEng_Conc(FdLoc)) - (0.174 * (MEng_Conc(FdLoc)) ^ 2) + (0.0122 * (MEng_Conc(FdLoc) ^ 3)) - (1.65))
                End If
            End If
            NEl(FdLoc) = NEl_Conc(FdLoc) * QtyF
            NEg(FdLoc) = NEg_Conc(FdLoc) * QtyF
            NEm_(FdLoc) = NEm_Conc(FdLoc) * QtyF


        Next Feed

        ' Ration totals follow the same rules on TotalMEConc, except that TotalNEgConc is computed
        ' for every type, lactating ones included.
        TotalNElConc = TotalMEConc * kl

        If AnimalType = "Lactating Ewe" Or AnimalType = "Lactating Does" Then
            TotalNEmConc = TotalNElConc
        Else
            TotalNEmConc = ((1.37 * TotalMEConc) - (0.138 * (TotalMEConc ^ 2)) + (0.0105 * (TotalMEConc ^ 3)) - (1.12))
        End If

        TotalNEgConc = ((1.42 * TotalMEConc) - (0.174 * (TotalMEConc ^ 2)) + (0.0122 * (TotalMEConc ^ 3)) - (1.65))


    End Sub

    ''' <summary>
    ''' Sums maintenance NE from metabolic weight, age, coat, activity, urea cost and cold stress,
    ''' and turns it into ME. It reads RumenNBal and RecycledN from BacterialNitrogen, ExcessMP_N
    ''' from ProteinRequirements and MEI from RationEnergy, so RunComputations calls it again after
    ''' the protein stage for adult types.
    ''' </summary>
    Public Sub MaintenanceEnergyRequirements()
        a2 = 1 + (0.0091 * (20 - Tp)) 'winter/summer coat factor
        ' S is 1 for every type.
        S = 1 'Sexual Activity Factor
        If AnimalType = "Ram" Or AnimalType = "Billy" Then
        End If

        Select Case AnimalType
            Case "Lactating Ewe", "Dry Ewe", "Ram", "Sheep Wether", "Male Lamb", "Female Lamb"
                ' Activity per kg FBW per km: FBW 52.08 walking 2 km on the flat gives 0.62 ×
                ' 52.08 × 2 / 1000 = 0.065 for sheep.
                NEmact = ((0.62 * FBW * HDist) + (6.69 * FBW * VDist)) / 1000

            Case Else
                NEmact = ((0.836 * FBW * HDist) + (6.69 * FBW * VDist)) / 1000

        End Select


        NEmhs = 0

        UreaCost = 0
        ' Rumen N beyond recycled N and any MP surplus N each cost 0.0073 per unit to excrete.
        If RumenNBal - RecycledN > 0 Then UreaCost = (RumenNBal - RecycledN) * 0.0073

        If ExcessMP_N > 0 Then UreaCost = UreaCost + (ExcessMP_N * 0.0073)

        Dim Db As Single

        ' a1 is 0.06214 for sheep types, 0.0777 for goat types and 0.0652 for indigenous goats.
        Select Case AnimalType
            Case "Lactating Ewe", "Dry Ewe", "Ram", "Sheep Wether", "Male Lamb", "Female Lamb"
                Db = 1
                a1 = 0.06214
            Case Else
                Db = 1.25
                a1 = 0.0777
                If Indigenous = True Then a1 = 0.0652

        End Select


        ' SBW 50 at Age 2 with S and a2 at 1 gives 18.80 × 0.06214 × 0.942 = 1.10 before activity
        ' and urea.
        NEm_WO_ColdStress = (((SBW ^ 0.75)) * a1 * Math.Exp(-0.03 * Age) * S * a2) + NEmact + NEmhs + (UreaCost * km)


        'NPN intake above acceptable range
        Select Case AnimalType
            ' Adult types of both species add 0.09 × MEI as NE; lambs and kids do not.
            Case "Lactating Ewe", "Dry Ewe", "Ram", "Sheep Wether", "Lactating Does", "Dry Does", "Billy", "Goat Wether"
                NEm_WO_ColdStress = NEm_WO_ColdStress + (0.09 * MEI * km)
        End Select

        MEm_WO_ColdStress = NEm_WO_ColdStress / km

        ' Surface area from SBW: 50 gives 0.09 × 13.2 = 1.19.
        SA = 0.09 * (SBW ^ 0.66)
        E = 1.3
        If AnimalType = "Lactating Ewe" Or AnimalType = "Dry Ewe" Or AnimalType = "Ram" Or AnimalType = "Sheep Wether" Or AnimalType = "Male Lamb" Or AnimalType = "Female Lamb" Then
            z = 0.141
        Else
            z = 0.11
        End If

        ' Any type containing Lamb or Kid is treated as young, here and in every later InStr test.
        If (InStr(AnimalType, "Lamb") > 0) Or (InStr(AnimalType, "Kid") > 0) Then
            r = 50  'boundary layer resistance for lamb/kid

        Else
            r = 120
            'boundary layer resistance for adult sheep and goats
        End If

        Dim a3 As Single
        ' a3 falls as F rises: adults with F 50 get 120 / 170 = 0.706.
        a3 = r / (r + F)

        EI = (a3 * ((1) / (0.481 + (0.326 * ((Wind + 0.36) ^ 0.5))))) + r * Math.Log(1 / a3) * (z - (0.017 * ((Wind + 0.36) ^ 0.5)))

        ' Heat production is maintenance ME plus 35.6 percent of the ME above it, times 4.184.
        HE = (((MEm_WO_ColdStress + ((MEI - MEm_WO_ColdStress) * 0.356F)) * 4.184))

        TI = 1.3 'thermal insulation
        ' Rain removes up to 30 percent of external insulation; with no rain Itot is 1.3 + EI.
        Itot = TI + (1 - (0.3 * (1 - Math.Exp(-1.5 * Rainfall / F)))) * EI

        LCT = 39 + (E * EI) - ((HE / SA) * Itot)

        ' Cold stress grows with how far Tc is below LCT; the floor below removes it when Tc is
        ' above.
        NEmcs = SA * (LCT - Tc) / Itot * 0.239 * km

        If NEmcs < 0 Then NEmcs = 0

        ' NEm is the figure growth and the urea balance build on; MEMaint divides it by km.
        NEm = NEm_WO_ColdStress + NEmcs


        MEMaint = NEm / km 'maintenance intake
        MEIoverMEMaint = MEI / MEMaint

        ' Effective NDF required is set at 20 percent of DMI.
        EffectiveNDFRequired = (0.2 * DMI)

    End Sub

    ''' <summary>
    ''' Lactation NE per kg of milk comes from PQ and PP, in kcal scaled by 0.001, times Yn;
    ''' non-lactating types get zeros. A ewe with PQ 6.5, PP 5.2 and Yn 1.5 gets (251.73 + 582.66 +
    ''' 207.18) × 0.001 × 1.5 = 1.56 NELact and MELact 1.56 / 0.644 = 2.43.
    ''' </summary>
    Public Sub LactationEnergyRequirements()
        '**************************************************************
        '**** Lactation Energy Requirements, FOM

        If AnimalType = "Lactating Ewe" Or AnimalType = "Lactating Does" Then
            If AnimalType = "Lactating Ewe" Then
                NELact = ((251.73 + (89.64 * PQ) + (37.85 * (PP / 0.95))) * 0.001) * Yn
            Else
                NELact = ((289.72 + (71.93 * PQ) + (48.28 * (PP / 0.95))) * 0.001) * Yn ' DIV by 1000 to go from kcal to Mcal
            End If

            ' The per-kg value divides by Yn only when it is positive.
            If Yn > 0 Then NELact_per_kg = NELact / Yn

            MELact_per_kg = NELact_per_kg / kl

            MELact = NELact / kl
        Else
            NELact = 0
            NELact_per_kg = 0
            MELact_per_kg = 0
            MELact = 0
        End If

    End Sub

    ''' <summary>
    ''' Pregnancy NE grows exponentially with DaysPreg and scales with Wc / 4; ME for it counts only
    ''' after day 63.
    ''' </summary>
    Public Sub PregnancyEnergyRequirements()

        If DaysPreg > 0 Then

            NEPreg = (36.9644 * (Math.Exp((-11.465 * Math.Exp(-0.00643 * DaysPreg)) - (0.00643 * DaysPreg))) * (Wc / 4))
            NEc = (Math.Exp(7.649 - (11.465 * Math.Exp(-0.00643 * DaysPreg))) * (Wc / 4)) * 0.0737 * (Math.Exp(-0.00643 * DaysPreg))

            MEc = NEc / kpreg
            If DaysPreg > 63 Then
                ' 0.239 is 1 / 4.184, the same factor used elsewhere in this class between the two
                ' energy units.
                MEPreg = MEc * 0.239
            Else
                MEPreg = 0
            End If

        Else
            MEPreg = 0
        End If
    End Sub

    ''' <summary>
    ''' For lambs and kids, ME above maintenance becomes retained energy and gain. x is intake level
    ''' above maintenance and P the fraction of SRWat25 reached; together they set the fat and
    ''' protein in gain and so the efficiency kg. It needs MEMaint and NEm from
    ''' MaintenanceEnergyRequirements first.
    ''' </summary>
    Public Sub GrowthEnergyRequirements()

        If (InStr(AnimalType, "Lamb") > 0) Or (InStr(AnimalType, "Kid") > 0) Then
            MEGrowth = (MEI - MEMaint)
            Dim Ediv As Single

            Ediv = (MEI / DMI)  'energy density of the diet
            Dim x As Single
            x = (MEI / MEMaint) - 1

            ' A male lamb at FBW 31.25 with SRWat25 70 has P 0.446, so the logistic term 1 / (1 +
            ' e^(-6 × 0.046)) is 0.569.
            P = FBW / SRWat25

            Dim A19 As Single
            Dim A9 As Single

            ' With x 1 and that term, A19 = (43 + 278.8) × 9.4 = 3025 and A9 = (212 - 68.3) × 5.7
            ' = 819, the energy in fat and protein of gain.
            A19 = (43 + (56 * (x - 1)) + ((490 - (56 * (x - 1))) / (1 + Math.Exp(-6 * (P - 0.4))))) * 9.4
            A9 = (212 - (8 * (x - 1)) - ((120 - (8 * (x - 1))) / (1 + Math.Exp(-6 * (P - 0.4))))) * 5.7

            Dim alpha As Single

            alpha = A9 / (A19 + A9)
            ' alpha = 819 / 3844 = 0.213 gives kg = 18.36 / 35.7 = 0.514.
            kg = 18.36 / (27 + (41 * alpha))


            NEGrowth = MEGrowth * kg

            ' Losses use km / 0.8 instead of kg, so negative ME becomes negative retained energy
            ' at a different rate.
            If MEGrowth > 0 Then
                RE = NEGrowth
            Else
                RE = km / 0.8 * MEGrowth
            End If

            ' The 4.184 factors cancel: RE equal to NEm gives 1, and RE 0 gives -1.
            GainLossRateAdj = 2 * ((RE * 4.184) / (NEm * 4.184)) - 1
            'RE = Retained Energy (Mcal/d)
            EVG = 6.7 + (2 * (x - 1)) + ((16.5 - (2 * (x - 1))) / (1 + Math.Exp(-6 * (P - 0.4))))
            ' LWG divides retained energy in MJ by the energy per unit of gain; at x 1 and P
            ' 0.446, EVG is 6.7 + 16.5 × 0.569 = 16.1.
            LWG = ((RE * 4.184) / (EVG * 0.92)) * 1000
            EBG = 0.92 * LWG

            ' Fat and protein per 1000 of gain, with water as the remainder; the LWG_ values scale
            ' them by 0.92.
            EBG_Fat = 43 + (28 * GainLossRateAdj) + ((490 - (28 * GainLossRateAdj)) / (1 + Math.Exp(-6 * (P - 0.4))))
            EBG_Protein = 212 - (4 * GainLossRateAdj) - ((120 - (4 * GainLossRateAdj)) / (1 + Math.Exp(-6 * (P - 0.4))))
            EBG_Water = 1000 - EBG_Fat - EBG_Protein
            LWG_Fat = 0.92 * EBG_Fat
            LWG_Protein = 0.92 * EBG_Protein
            LWG_Water = 0.92 * EBG_Water

        Else
            MEGrowth = 0

        End If
        ' This line is outside the If: for adult types LWG comes from the last BodyReserves call,
        ' 0 before any.
        FBWc = Math.Max(LWG, 0)
    End Sub

    Public Sub EnergyRequirements()

        '***** energy requirements
        MaintenanceEnergyRequirements()
        ' Maintenance runs first because growth reads MEMaint and NEm.
        LactationEnergyRequirements()
        PregnancyEnergyRequirements()
        GrowthEnergyRequirements()

        '*** energy total energy balance
        METotal = MEMaint + MELact + MEPreg + MEGrowth
        ' A MEBalance of 0 or less sends BodyReserves down one BCS step.
        MEBalance = MEI - METotal

    End Sub

    ''' <summary>
    ''' Maintenance protein is dermal, urinary endogenous and fecal endogenous protein, each also
    ''' given as MP.
    ''' </summary>
    Public Sub MaintenanceProteinRequirements()


        Select Case AnimalType
            Case "Lactating Ewe", "Dry Ewe", "Ram", "Sheep Wether", "Male Lamb", "Female Lamb"
                ' Sheep dermal protein spreads the yearly wool amount × 1000 over 365 days: Wool
                ' 2.5 gives 6.85, or 11.42 as MP.
                NP_Dermal = Wool * 1000 / 365
                MP_Dermal = NP_Dermal / 0.6

            Case Else
                ' Goat dermal protein scales with FBW^0.75, with MP equal to NP.
                NP_Dermal = 0.1125 * (FBW ^ 0.75)
                MP_Dermal = NP_Dermal / 1
        End Select

        ' SBW 50 gives 10.725 of urinary endogenous NP, 16.0 as MP.
        NP_UEP = (0.147 * SBW) + 3.375
        MP_UEP = NP_UEP / km_p

        ' Fecal endogenous protein is 15.2 per unit of DMI.
        NP_FEP = 15.2 * DMI
        MP_FEP = NP_FEP / km_p

        NPMaint = NP_Dermal + NP_UEP + NP_FEP
        MPMaint = MP_Dermal + MP_UEP + MP_FEP

    End Sub

    Public Sub LactationProteinRequirements()

        Dim kl_p As Single

        ' kl_p is set for the two lactating types only, the same ones the If below admits.
        If AnimalType = "Lactating Ewe" Then kl_p = 0.58
        If AnimalType = "Lactating Does" Then kl_p = 0.62

        '**************** Lactation Protein Requirements, FOM, SV

        If AnimalType = "Lactating Ewe" Or AnimalType = "Lactating Does" Then
            ' PP is a percent, so × 10 gives the amount per kg of milk. PP 5.2 and Yn 1.5 give 78;
            ' with kl_p 0.58, MPLact is 134.5.
            NPLact = PP * 10 * Yn 'PP = percent protein
            MPLact = NPLact / kl_p

            If Yn > 0 Then MPLact_per_kg = MPLact / Yn Else MPLact_per_kg = 0

        Else
            NPLact = 0
            MPLact = 0
        End If

    End Sub

    Public Sub PregnancyProteinRequirements()

        ' Only ewes get pregnancy protein here; does do not.
        If AnimalType = "Lactating Ewe" Or AnimalType = "Dry Ewe" Then

            ' At DaysPreg 0, Pr is e^0.127 = 1.14, so NPPreg is not zero, but MPPreg stays 0 up to
            ' day 63.
            Pr = Math.Exp(11.347 - (11.22 * Math.Exp(-0.00601 * DaysPreg)))
            NPPreg = ((Wc / 4) * ((0.0674 * Math.Exp(-0.00601 * DaysPreg)) * Pr))
            If DaysPreg > 63 Then
                MPPreg = NPPreg / kpreg_p
            Else
                MPPreg = 0
            End If
        Else
            NPPreg = 0
            MPPreg = 0
        End If


    End Sub

    Public Sub GrowthProteinRequirements()


        '*** Growth protein requirements small ruminant
        If (InStr(AnimalType, "Lamb") > 0) Or (InStr(AnimalType, "Kid") > 0) Then
            ' LWG_Protein is per 1000 of gain, so × LWG / 1000 gives protein in the day's gain;
            ' NPGrowth then equals that protein.
            MPGrowth = (LWG_Protein / kg_p) * LWG / 1000

            NPGrowth = (MPGrowth * kg_p)

        Else
            MPGrowth = 0
            NPGrowth = 0
        End If


    End Sub

    ''' <summary>
    ''' Sums protein needs and balances them against MPI. ExcessMP_N feeds the urea cost in
    ''' MaintenanceEnergyRequirements, which is why RunComputations orders the protein and energy
    ''' stages around each other.
    ''' </summary>
    Public Sub ProteinRequirements()
        '********************************************************
        '**** Protein Requirements


        '*** Maintenance protein requirements small ruminants
        MaintenanceProteinRequirements()
        LactationProteinRequirements()
        PregnancyProteinRequirements()
        GrowthProteinRequirements()
        '*** total protein balance
        MPTotal = MPMaint + MPLact + MPPreg + MPGrowth
        MPBalance = MPI - MPTotal
        ' The MP surplus or shortfall expressed as N.
        ExcessMP_N = MPBalance / 6.25

        ' TotalNBal adds rumen N beyond recycled N, floored at 0, and any MP surplus N.
        If RumenNBal - RecycledN > 0 Then
            TotalNBal = RumenNBal - RecycledN
        Else
            TotalNBal = 0
        End If

        If MPBalance > 0 Then
            TotalNBal = TotalNBal + (MPBalance / 6.25)
        End If
    End Sub

    ''' <summary>
    ''' Moves one BCS step up when MEBalance is positive and down otherwise, finds body fat, protein
    ''' and energy at both scores, and from the energy and weight differences gives daily weight
    ''' change and the milk that lost reserves can supply. It needs MEBalance, NELact and
    ''' MELact_per_kg from the energy stage.
    ''' </summary>
    Public Sub BodyReserves()
        '********************************************************

        '**** Body Reserves
        'assume one step increment or decrement in BCS_Next


        If MEBalance > 0 Then
            ' The step is clamped to the BCS range 0 to 5.
            BCS_Next = BCS + 1
            If BCS_Next > 5 Then BCS_Next = 5
        Else
            BCS_Next = BCS - 1
            If BCS_Next < 0 Then BCS_Next = 0
        End If

        ' FBWat25 already divides FBW by 0.594 + 0.163 × BCS, so at the current BCS EBW is 0.851 ×
        ' SBW: SBW 50 gives 42.55.
        EBW = 0.851 * FBWat25 * 0.96 * (0.594 + (0.163 * BCS))
        If AnimalType = "Lactating Ewe" Or AnimalType = "Dry Ewe" Or AnimalType = "Ram" Or AnimalType = "Sheep Wether" Or AnimalType = "Male Lamb" Or AnimalType = "Female Lamb" Then
            ' The fat share of EBW rises with BCS; BCS 3 gives 0.288 for sheep types and 0.241 for
            ' goat types.
            EBW_AF = 0.0269 + (0.0869 * BCS)

        Else
            EBW_AF = 0.0289 + (0.0708 * BCS)
        End If

        ' Protein share of EBW: BCS 3 gives 0.194.
        EBW_AP = (-0.0039 * (BCS ^ 2)) + ((0.0279 * BCS) + 0.1449)


        EBW_TF = EBW * EBW_AF
        EBW_TP = EBW * EBW_AP

        SBW_AF = EBW_AF * (EBW / SBW)
        SBW_AP = EBW_AP * (EBW / SBW)

        'total body energy
        TE = (9.4 * EBW_TF) + (5.7 * EBW_TP)


        '*********

        EBW_Next = 0.851 * FBWat25 * 0.96 * (0.594 + (0.163 * BCS_Next))
        ' At BCS_Next 4, FBWat25 48.09 gives EBW 48.09 × 0.96 × 0.851 × 1.246 = 48.95 and SBW_Next
        ' 57.52, a change of 7.52 per step from SBW 50.
        SBW_Next = EBW_Next / 0.851

        If AnimalType = "Lactating Ewe" Or AnimalType = "Dry Ewe" Or AnimalType = "Ram" Or AnimalType = "Sheep Wether" Or AnimalType = "Male Lamb" Or AnimalType = "Female Lamb" Then
            EBW_AF_Next = 0.0269 + (0.0869 * BCS_Next)
        Else
            EBW_AF_Next = 0.0289 + (0.0708 * BCS_Next)
        End If
        EBW_AP_Next = (-0.0039 * (BCS_Next ^ 2)) + ((0.0279 * BCS_Next) + 0.1449)

        EBW_TF_Next = EBW_Next * EBW_AF_Next
        EBW_TP_Next = EBW_Next * EBW_AP_Next

        SBW_AF_Next = EBW_AF_Next * (EBW_Next / SBW_Next)
        SBW_AP_Next = EBW_AP_Next * (EBW_Next / SBW_Next)

        ' Body energy uses 9.4 per unit of fat and 5.7 per unit of protein; ER is the change
        ' across the step.
        TE_Next = (9.4 * EBW_TF_Next) + (5.7 * EBW_TP_Next)

        '*** Energy Retention
        ER = TE_Next - TE

        '*** change of live weight per change of 1 BCS

        LWC_per_deltaBCS = SBW_Next - SBW

        ' When losing, ER and the weight change are both negative, so their ratio is positive and
        ' the ×-1 makes NE_per_kg_LWC negative; MJFrom1kgLoss flips it back.
        If MEBalance > 0 Then
            NE_per_kg_LWC = ER / LWC_per_deltaBCS
        Else
            NE_per_kg_LWC = -1 * (ER / LWC_per_deltaBCS)
        End If

        NE_per_kg_LWC_MJ = NE_per_kg_LWC * 4.184

        NP_per_deltaBCS = ((EBW_TP_Next - EBW_TP) * 1000)
        NP_per_kg_EBW = ((EBW_TP_Next - EBW_TP) / (EBW_Next - EBW)) * 1000
        ' Lactating types use kg_lact and others kg_dry; LWG is overwritten with DailyLWC for
        ' lactating and adult types, not for lambs and kids, whose LWG comes from growth.
        If AnimalType = "Lactating Ewe" Or AnimalType = "Lactating Does" Then
            ME_per_kg_LWC_MJ = NE_per_kg_LWC_MJ / kg_lact
            ME_per_kg_LWC = ME_per_kg_LWC_MJ * 0.239

            If MEBalance < 0 Then ME_per_deltaBCS = ME_per_kg_LWC * LWC_per_deltaBCS Else ME_per_deltaBCS = ME_per_kg_LWC * LWC_per_deltaBCS

            ' CS_Variation is BCS steps per day and takes the sign of MEBalance in both
            ' directions; DaysFor1BCSChange is its reciprocal.
            CS_Variation = MEBalance / ME_per_deltaBCS
            DaysFor1BCSChange = 1 / CS_Variation

            ' When losing, -1 × CS_Variation × LWC_per_deltaBCS multiplies two negatives and the
            ' -1, so DailyLWC is negative; when gaining it is positive.
            If MEBalance < 0 Then DailyLWC = -1 * CS_Variation * LWC_per_deltaBCS Else DailyLWC = CS_Variation * LWC_per_deltaBCS

            LWG = DailyLWC
        Else
            ME_per_kg_LWC_MJ = NE_per_kg_LWC_MJ / kg_dry
            ME_per_kg_LWC = ME_per_kg_LWC_MJ * 0.239

            If MEBalance < 0 Then ME_per_deltaBCS = ME_per_kg_LWC * LWC_per_deltaBCS Else ME_per_deltaBCS = ME_per_kg_LWC * LWC_per_deltaBCS

            CS_Variation = MEBalance / ME_per_deltaBCS
            DaysFor1BCSChange = 1 / CS_Variation

            If MEBalance < 0 Then DailyLWC = -1 * CS_Variation * LWC_per_deltaBCS Else DailyLWC = CS_Variation * LWC_per_deltaBCS

            If (InStr(AnimalType, "Lamb") = 0) And (InStr(AnimalType, "Kid") = 0) Then LWG = DailyLWC
        End If

        '******
        If MEBalance > 0 Then
            MJFrom1kgLoss = 0
            McalFrom1kgLoss = 0
        Else
            ' Energy from 1 kg lost is the NE per kg made positive and scaled by 0.84 / 0.6.
            MJFrom1kgLoss = NE_per_kg_LWC_MJ * 0.84 / 0.6 * -1
            McalFrom1kgLoss = 0.239 * MJFrom1kgLoss
        End If

        If MEBalance > 0 Then
            MJFrom1BCSLoss = 0
            McalFrom1BCSLoss = 0
        Else
            ' The positive per-kg energy times the negative step weight, × -1, gives a positive
            ' amount per BCS step.
            MJFrom1BCSLoss = -1 * MJFrom1kgLoss * LWC_per_deltaBCS
            McalFrom1BCSLoss = 0.239 * MJFrom1BCSLoss
        End If
        '*****
        If NELact = 0 Then
            MilkFrom1kgLoss = 0
            MilkFrom1BCSLoss = 0
        Else
            ' Milk from reserves divides the Mcal released by ME per kg of milk; NELact 0 skips
            ' the division.
            MilkFrom1kgLoss = McalFrom1kgLoss / MELact_per_kg
            MilkFrom1BCSLoss = McalFrom1BCSLoss / MELact_per_kg
        End If

        If MEBalance > 0 Then
            MilkFromReservesLoss = 0
            MilkProteinFromReservesLoss = 0
        Else
            ' Daily milk and milk protein from reserves scale the per-step values by the daily BCS
            ' rate, taken as absolute values.
            MilkFromReservesLoss = Math.Abs(MilkFrom1BCSLoss * CS_Variation)
            MilkProteinFromReservesLoss = Math.Abs(NP_per_deltaBCS * CS_Variation * NP_Res_Loss_to_NP)
        End If

    End Sub

    ''' <summary>
    ''' Groups fecal output from the RuminalEscape totals into undigested feed, bacterial and
    ''' endogenous parts. EndoCHO is set to the bacterial carbohydrate, so it enters the TotalFecal
    ''' figures, while TotalFecalOutput adds only the undigested and endogenous totals.
    ''' </summary>
    Public Sub FecalOutput()
        '******************************************************************
        '**** Fecal Output

        UndigCP = TotalFEPB3 + TotalFEPC
        UndigCB1 = TotalFECB1
        UndigCB2 = TotalFECB2
        UndigCC = TotalFECC
        UndigCHO = TotalFECB1 + TotalFECB2 + TotalFECC
        UndigFat = TotalFEFF
        UndigAsh = TotalFEFA
        UndigTotal = UndigCP + UndigCHO + UndigFat + UndigAsh
        ' Organic matter is the total less ash.
        UndigOM = UndigTotal - UndigAsh

        MicroOM = TotalFEBCW + TotalFEBCP + TotalFEBF
        MicroCHOB1 = TotalFEBC
        MicroCHOB2 = 0
        MicroCHOC = 0
        MicroProtein = TotalFEBCP
        MicroCHO = TotalFEBC
        MicroFat = TotalFEBF
        MicroAsh = TotalFEBASH
        MicroTotal = MicroCHO + MicroProtein + MicroFat + MicroAsh

        EndoOM = TotalFEENGF + TotalFEENGP
        EndoCP = TotalFEENGP
        EndoCHOB1 = 0
        EndoCHOB2 = 0
        EndoCHOC = 0
        EndoCHO = MicroCHO
        EndoFat = TotalFEENGF
        EndoAsh = TotalFEENGA
        EndoTotal = TotalFEENGF + TotalFEENGP + TotalFEENGA

        TotalFecalOM = UndigOM + EndoOM
        TotalFecalCP = UndigCP + EndoCP
        TotalFecalCHO = UndigCHO + EndoCHO
        TotalFecalFat = UndigFat + EndoFat
        TotalFecalAsh = UndigAsh + EndoAsh
        TotalFecalOutput = UndigTotal + EndoTotal

    End Sub

    ''' <summary>
    ''' Digestibilities are fractions: 1 minus fecal amount over intake on the ×1000 scale. MicroCB2
    ''' and MicroCC in AppNDS are the bacterial composition parameters, both 0 by default.
    ''' </summary>
    Public Sub DigestibilityComputations()
        '********************************************************
        '**** Digestibility Computations

        'Total digestibility
        TotalDM_per = 1 - ((EndoCP + MicroCHO + EndoFat + EndoAsh + UndigTotal) / (DMI * 1000))
        ' Organic matter intake is DMI less its ash share.
        TotalOM_per = 1 - ((EndoCP + MicroCHO + EndoFat + UndigOM) / (DMI * 1000 * (1 - (AshConc / 100))))
        ' RuminalNDF is the share of CB2 and CC degraded in the rumen.
        RuminalNDF = TotalRDCB2 / (TotalCB2 + TotalCC)
        TotalNDF_per = 1 - ((TotalFECB2 + TotalFECC) / (TotalCB2 + TotalCC))

        'Nitrogen digestibility
        ApparentCP = 1 - ((UndigCP + EndoCP) / (TotalCP * 1000))
        ' True CP leaves out endogenous protein; apparent CP includes it.
        TrueCP = 1 - (UndigCP / (TotalCP * 1000))

        'Fat Digestibility
        TotalFat_per = 1 - ((UndigFat + EndoFat) / TotalFat)
        TotalAsh_per = 1 - ((UndigAsh + EndoAsh) / TotalAsh)

        'Neutral detergent solubles digestibility
        AppNDS = 1 - ((EndoCP + MicroCHO + EndoFat + EndoAsh + UndigTotal - UndigCB2 - MicroCB2 - UndigCC - MicroCC) / (DMI * (1 - (NDFConc / 100)) * 1000))
        ' Neutral detergent solubles intake is DMI less its NDF share.
        TrueNDS = 1 - ((UndigTotal - TotalFECB2 - TotalFECC) / (DMI * (1 - (NDFConc / 100)) * 1000))
        TrueNDS_OM = 1 - ((UndigOM - TotalFECB2 - TotalFECC) / (DMI * (1 - (NDFConc / 100) - (AshConc / 100)) * 1000))

    End Sub

    ''' <summary>
    ''' Predicts intake per type. WC_Fac lowers intake once WeeksFromLambing is 6 or less, more so
    ''' when Wc is above 4.
    ''' </summary>
    Public Sub PredictedDryMatterIntake()

        '********************************************************
        '**** Predicted Dry Matter Intake (FOM)

        Dim WC_Fac As Single
        Dim Wk As Single


        If Wc > 4 Then
            Wk = WeeksFromLambing
            ' DaysPreg 0 gives 21 weeks and a factor of 1; DaysPreg 126 gives 3 weeks and 0.9 when
            ' Wc is above 4, or 0.93 otherwise.
            If Wk > 6 Then
                WC_Fac = 1
            ElseIf Wk >= 5 Then
                WC_Fac = 0.96
            ElseIf Wk >= 3 Then
                WC_Fac = 0.9
            Else
                WC_Fac = 0.82
            End If
        Else
            Wk = WeeksFromLambing
            If Wk > 6 Then
                WC_Fac = 1
            ElseIf Wk >= 5 Then
                WC_Fac = 0.97
            ElseIf Wk >= 3 Then
                WC_Fac = 0.93
            Else
                WC_Fac = 0.88
            End If
        End If

        Select Case AnimalType
            Case Is = "Lactating Ewe"
                ' FBW 52.08 gives FBW^0.75 of 19.39, so -0.545 + 1.842 + 0.65 × FCM 1.5 = 2.27
                ' with FBWc 0 and WC_Fac 1.
                PredDMI = ((-0.545 + (0.095 * (FBW ^ 0.75))) + (0.65 * FCM) + (0.0025 * FBWc)) * WC_Fac
            Case Is = "Dry Ewe"
                PredDMI = (-0.545 + (0.095 * (FBW ^ 0.75))) + (0.005 * FBWc) * WC_Fac

            Case Is = "Ram", "Sheep Wether", "Billy"
                PredDMI = 0.065 * (FBW ^ 0.75)
            Case Is = "Male Lamb", "Female Lamb"
                PredDMI = -0.124 + (0.0711 * (FBW ^ 0.75)) + (0.0015 * FBWc)
            Case Is = "Lactating Does"
                PredDMI = (0.42 * Yn) + (0.024 * (FBW ^ 0.75)) + (0.4 * FBWc) + (0.7 * (ForageConc / 100))
            Case Is = "Dry Does"
                ' Dry does and kids use the ration ME concentration, divided by 4.398, together
                ' with body weight.
                PredDMI = (((130.9 * TotalMEConc / 4.398) + (0.384 * FBW) - 18.75) * (FBW ^ 0.75)) / 1000
            Case Is = "Male Kid", "Female Kid"
                PredDMI = (((104.7 * TotalMEConc / 4.398) + (0.307 * FBW) - 15) * (FBW ^ 0.75)) / 1000
            Case Is = "Goat Wether"
                PredDMI = 0.53 + (0.0135 * FBW)
            ' Every accepted type has a Case above, so this branch is reached only with no valid
            ' type and leaves PredDMI as it was.
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' Sums Ca and P needs for maintenance, lactation, pregnancy and growth and compares them with
    ''' the ration totals.
    ''' </summary>
    Public Sub MineralRequirements()

        ' Every term is reset, so types that skip a term get 0 rather than a value from an earlier
        ' run.
        CaMaint = 0
        CaPreg = 0
        CaLact = 0
        CaGrowth = 0
        PMaint = 0
        PPreg = 0
        PLact = 0
        PGrowth = 0

        Select Case AnimalType
            Case Is = "Lactating Ewe", "Lactating Does"
                CaMaint = 0.18 * (FBW ^ 0.75)
                ' Lactation needs follow FCM: 1.5 gives Ca 9 and P 3.75.
                CaLact = 6 * FCM
                PMaint = 0.12 * (FBW ^ 0.75)
                PLact = 2.5 * FCM
            Case Is = "Dry Ewe", "Dry Does"
                CaMaint = 0.18 * (FBW ^ 0.75)
                PMaint = 0.12 * (FBW ^ 0.75)
            Case Is = "Ram", "Sheep Wether", "Billy", "Goat Wether"
                CaMaint = 0.18 * (FBW ^ 0.75)
                PMaint = 0.12 * (FBW ^ 0.75)
            Case Is = "Male Lamb", "Female Lamb", "Male Kid", "Female Kid"
                CaMaint = 0.3 * (FBW ^ 0.75)
                ' Growth needs follow FBWc, the non-negative gain.
                CaGrowth = 0.018 * (FBWc)
                PMaint = 0.175 * (FBW ^ 0.75)
                PGrowth = 0.008 * (FBWc)
            Case Else
        End Select
        ' Pregnancy minerals depend only on WeeksFromLambing and Wc, not on DaysPreg being
        ' positive: DaysPreg 0 gives 21 weeks and so 0.6 × Wc of Ca.
        If AnimalType = "Lactating Ewe" Or AnimalType = "Dry Ewe" Or AnimalType = "Lactating Does" Or AnimalType = "Dry Does" Then
            Select Case WeeksFromLambing
                Case Is >= 5
                    CaPreg = 0.6 * Wc
                    PPreg = 0.25 * Wc
                Case Else
                    CaPreg = 1.1 * Wc
                    PPreg = 0.5 * Wc
            End Select
        End If

        Ca_Req = CaMaint + CaPreg + CaLact + CaGrowth
        P_Req = PMaint + PPreg + PLact + PGrowth
        ' Total_Ca and Total_P are the ×1000 sums from RationAnalysis.
        Ca_Balance = Total_Ca - Ca_Req
        P_Balance = Total_P - P_Req

    End Sub

    ''' <summary>
    ''' Runs every stage in the order their shared fields need and returns True; it returns False
    ''' without computing when the fed amounts sum to 0.
    ''' </summary>
    Public Function RunComputations() As Boolean
        'Function calculates the values

        'Check to see if feed has been entered
        TotalQtyFed = 0
        ' The amounts are read through Sheep.QtyFed and totalled into TotalQtyFed.
        For Each QtyF As Single In Sheep.QtyFed
            TotalQtyFed = TotalQtyFed + QtyF
        Next QtyF

        If TotalQtyFed = 0 Then Return False

        InitialComputations()
        ' Composition, then rumen degradation with the bacterial N balance, then escape and
        ' digestion, then energy supply; each reads the previous stage's fields.
        RationAnalysis()
        RationDegradation()
        RuminalEscape()
        RationEnergy()

        ' Young types: protein first, using LWG from the last run; then energy, which sets LWG
        ' through growth; then protein again so MPGrowth uses the new LWG.
        If (InStr(AnimalType, "Lamb") > 0) Or (InStr(AnimalType, "Kid") > 0) Then
            ProteinRequirements()
            EnergyRequirements()
            ProteinRequirements() 'repeat to recalculate growth protein requirements
        Else
            ' Adults: ExcessMP_N is zeroed so the first maintenance pass has no MP urea cost; once
            ' ProteinRequirements sets it, maintenance is rerun and the energy total and balance
            ' are rebuilt from the new MEMaint.
            ExcessMP_N = 0
            EnergyRequirements()
            ProteinRequirements()
            '*******
            MaintenanceEnergyRequirements()
            METotal = MEMaint + MELact + MEPreg + MEGrowth
            MEBalance = MEI - METotal
            '*****
        End If

        ' BodyReserves needs MEBalance, and for adults it sets the LWG that the next run's FBWc
        ' reads.
        BodyReserves()
        ' FecalOutput must come before DigestibilityComputations, which reads its Undig, Endo and
        ' Micro fields.
        FecalOutput()
        DigestibilityComputations()
        PredictedDryMatterIntake()
        MineralRequirements()

        Return True

    End Function

#End Region

#Region "Integration with UI"

    ''' <summary>
    ''' Ration holds clsFeed objects and QtyFed the amount for each at the same index; the add and
    ''' remove methods keep the two lists parallel, and any direct edit has to do the same.
    ''' </summary>
    Public Ration As New ArrayList
    Public QtyFed As New ArrayList
    ''' <summary>
    ''' Feed count; RationAnalysis resets it from Ration.Count, and every per-feed array is sized
    ''' from it.
    ''' </summary>
    Public NF As Integer
    Public TotalQtyFed As Single
    Public FirstPass As Boolean
    Public FCM As Single
    Public WeeksFromLambing As Single
    ''' <summary>
    ''' Sum of QtyFed set by RationAnalysis; most concentrations below are percents of it.
    ''' </summary>
    Public DMI As Single
    ''' <summary>
    ''' Per-feed arrays are indexed by position in Ration. The p-prefixed ones are percent of DM,
    ''' NDF through LigninNDF and SolP are on the QtyFed scale, and the carbohydrate, protein, fat,
    ''' ash and mineral arrays are on the ×1000 scale.
    ''' </summary>
    Public NDF() As Single
    Public eNDF() As Single
    Public CP() As Single
    Public Forage() As Single
    Public LigninDM() As Single
    Public LigninNDF() As Single
    Public pCHO() As Single
    Public pCA() As Single
    Public pCB1() As Single
    Public pCB2() As Single
    Public pCC() As Single
    Public pNFC() As Single
    Public CHO() As Single
    Public CA() As Single
    Public CB1() As Single
    Public CB2() As Single
    Public CC() As Single
    Public NFC() As Single
    Public pPA() As Single
    Public pPB1() As Single
    Public pPB2() As Single
    Public pPB3() As Single
    Public pPC() As Single
    Public pProtein() As Single
    Public SolP() As Single
    Public PA() As Single
    Public PB1() As Single
    Public PB2() As Single
    Public PB3() As Single
    Public PC() As Single
    Public Protein() As Single
    Public Fat() As Single
    Public Ash() As Single
    Public Calcium() As Single
    Public Phosphorus() As Single
    ''' <summary>
    ''' The CHO, CA to PC, Protein, Fat, Ash, Total_Ca and Total_P totals are on the ×1000 scale;
    ''' the NDF, CP, forage, lignin, NPN, NFC, starch and soluble protein totals are on the QtyFed
    ''' scale.
    ''' </summary>
    Public TotalNDF As Single
    Public TotaleNDF As Single
    Public TotalCP As Single
    Public TotalForage As Single
    Public TotalLigninDM As Single
    Public TotalLigninNDF As Single
    Public TotalProtein As Single
    Public TotalFat As Single
    Public TotalAsh As Single
    Public TotalNPN As Single
    Public TotalStarch As Single
    Public TotalNFC As Single
    Public TotalNDFIP As Single
    Public TotalADFIP As Single
    Public Total_Ca As Single
    Public Ca_Conc As Single
    Public Total_P As Single
    Public P_Conc As Single
    Public TotalCHO As Single
    Public TotalCA As Single
    Public TotalCB1 As Single
    Public TotalCB2 As Single
    Public TotalCC As Single
    Public TotalPA As Single
    Public TotalPB1 As Single
    Public TotalPB2 As Single
    Public TotalPB3 As Single
    Public TotalPC As Single
    Public pTotalProtein As Single
    Public TotalSolP As Single
    Public SolPConc As Single
    Public LevelOfDMI As Single
    Public LevelOfNDF As Single
    Public DietaryNSC As Single
    Public ForageConc As Single
    Public CPConc As Single
    Public NDFConc As Single
    Public LigninDMConc As Single
    Public LigninNDFConc As Single
    Public AshConc As Single
    Public FatConc As Single
    Public eNDFConc As Single
    Public StarchConc As Single
    Public NPNConc As Single
    Public ADFIPConc As Single
    Public NDFIPConc As Single
    ''' <summary>
    ''' Ration-level rates back-solved from degraded shares in RationDegradation.
    ''' </summary>
    Public CHO_AConc As Single
    Public CHO_B1Conc As Single
    Public CHO_B2Conc As Single
    Public CHO_CConc As Single
    Public P_AConc As Single
    Public P_B1Conc As Single
    Public P_B2Conc As Single
    Public P_B3Conc As Single
    Public P_CConc As Single

#End Region

#Region "Rumen Conditions"

    ''' <summary>
    ''' With non-negative effective NDF, pH lies between 5.425 and 6.46.
    ''' </summary>
    Public pH As Single
    Public relY As Single
    Public Yld() As Single
    Public Yld_Adj() As Single
    Public Kd_Adj() As Single
    Public NDFI As Single
    Public CPI As Single
    Public KpForage As Single
    Public KpConc As Single
    Public KpLiquid As Single
    Public CB2Conc As Single
    Public CCConc As Single

#End Region

#Region "Microbial Protein Synthesis"

    Public Adj_Fact() As Single
    ''' <summary>
    ''' Per-feed passage rate, used for every degraded and escaped share.
    ''' </summary>
    Public Kp() As Single
    Public RDPA() As Single
    Public RDPB1() As Single
    Public RDPB2() As Single
    Public RDPB3() As Single
    Public RDPEP() As Single
    Public DIP() As Single
    Public TotalDIP As Single
    Public DIPConc As Single
    Public TotalRDPA As Single
    Public TotalRDPB1 As Single
    Public TotalRDPB2 As Single
    Public TotalRDPB3 As Single
    Public TotalRDPEP As Single
    Public RDCA() As Single
    Public RDCB1() As Single
    Public RDCB2() As Single
    Public TotalRDCA As Single
    Public TotalRDCB1 As Single
    Public TotalRDCB2 As Single
    Public RATIO As Single
    Public perIMP As Single
    Public Y_CA() As Single
    Public Y_CB1() As Single
    Public Y_CB2() As Single
    Public NFCBACT() As Single
    Public NFCBACT_N() As Single
    Public FCBACT() As Single
    Public FCBACT_N() As Single
    Public BACT() As Single
    Public BACT_N() As Single
    ''' <summary>
    ''' Bacteria that each feed's N allows; the bacterial composition loop reads it.
    ''' </summary>
    Public NAllowableBact() As Single
    Public PEPUP() As Single
    Public PEPUP_N() As Single
    Public Total_NFCBACT As Single
    Public Total_NFCBACT_N As Single
    Public Total_FCBACT As Single
    Public Total_FCBACT_N As Single
    Public Total_BACT As Single
    Public Total_BACT_N As Single
    Public Total_PEPUP As Single
    Public Total_PEPUP_N As Single
    Public REBTP() As Single
    Public REBCW() As Single
    Public REBNA() As Single
    Public REBCHO() As Single
    Public REBFAT() As Single
    Public REBASH() As Single
    Public TotalREBTP As Single
    Public TotalREBCW As Single
    Public TotalREBNA As Single
    Public TotalREBCHO As Single
    Public TotalREBFAT As Single
    Public TotalREBASH As Single

    'Parameters

    Public MicroPA As Single = 0.09375
    Public MicroPB1 As Single = 0.375
    Public MicroPB2 As Single = 0
    Public MicroPB3 As Single = 0
    Public MicroPC As Single = 0.15625
    Public MicroCA As Single = 0.1688
    Public MicroCB1 As Single = 0.0422
    Public MicroCB2 As Single = 0
    Public MicroCC As Single = 0
    Public NEm_HeatStress As Single = 0

#End Region

#Region "Bacterial Nitrogen"

    Public LiqPsg As Single
    Public SolidPsg As Single
    Public SolidTurn As Single
    Public NSC_Rumen_Bact As Single
    Public LiqSurvival As Single
    Public LiqGrowth As Single
    Public UptakeCoef As Single
    Public NSC_Bact_Peptide_Uptake As Single
    Public HourlyRDPEP As Single
    Public DisappTime As Single
    Public PepUptake As Single
    Public PepPassage As Single
    Public PEPBAL As Single
    Public PEPBALper As Single
    Public NSC_Bact_Pep_N_Avail As Single
    Public NSC_Bact_Pep_N_Req As Single
    Public NSC_Bact_Pep_N_Diff As Single
    Public NSC_Diet_NH3 As Single
    Public NSC_Bact_NH3 As Single
    Public NSC_Rum_Avail_NH3 As Single
    Public NSC_Rum_Req_NH3 As Single
    Public NSC_Rum_Diff_NH3 As Single
    ''' <summary>
    ''' RecycledN is read again by MaintenanceEnergyRequirements and ProteinRequirements.
    ''' </summary>
    Public RecycledN As Single
    Public SC_Rum_Avail_NH3 As Single
    Public SC_Rum_Req_NH3 As Single
    Public SC_Rum_Diff_NH3 As Single
    Public Total_Bact_N_Avail As Single
    Public Total_Bact_N_Req As Single
    Public Total_Bact_N_Diff As Single
    Public RumenNBal As Single
    Public RumenNBalper As Single
    Public Bact_Urinary_N_Excess As Single
    Public TotalNAllowableBact As Single

#End Region

#Region "Rumen Deficiency Adjustment"

    Public EFCBACT_Ratio() As Single
    Public EBACT_Ratio() As Single
    Public BactRed() As Single
    Public FCBactRed() As Single
    ''' <summary>
    ''' Nothing unless RuminalDeficiencyAdjustment ran in the current run; RuminalEscape tests for
    ''' that.
    ''' </summary>
    Public FCRed() As Single
    Public PRT_B3_Undegraded() As Single
    Public FC_RED_Ratio As Single

#End Region

#Region "Rumen Escape"

    Public REPB1() As Single
    Public REPB2() As Single
    Public REPB3() As Single
    Public REPA() As Single
    Public REPC() As Single
    Public TotalREPA As Single
    Public TotalREPB1 As Single
    Public TotalREPB2 As Single
    Public TotalREPB3 As Single
    Public TotalREPC As Single
    Public RECA() As Single
    Public RECB1() As Single
    Public RECB2() As Single
    Public RECC() As Single
    Public TotalRECA As Single
    Public TotalRECB1 As Single
    Public TotalRECB2 As Single
    Public TotalRECC As Single

#End Region

#Region "Intestinal Digestion and Absorption of Nutrients"

    Public DIGPB1() As Single
    Public DIGPB2() As Single
    Public DIGPB3() As Single
    Public DIGPA() As Single
    Public DIGCA() As Single
    Public DIGCB1() As Single
    Public DIGCB2() As Single
    Public TotalDIGPA As Single
    Public TotalDIGPB1 As Single
    Public TotalDIGPB2 As Single
    Public TotalDIGPB3 As Single
    Public TotalDIGCA As Single
    Public TotalDIGCB1 As Single
    Public TotalDIGCB2 As Single
    Public TotalDIGCB3 As Single
    Public TotalDIGFat As Single
    Public TotalDIGAsh As Single
    Public DIGPB1Conc As Single
    Public DIGPB2Conc As Single
    Public DIGPB3Conc As Single
    Public DIGPAConc As Single
    Public DIGCAConc As Single
    Public DIGCB1Conc As Single
    Public DIGCB2Conc As Single
    Public DIGFatConc As Single
    Public DIGAshConc As Single
    Public DIGFP() As Single
    Public DIGBTP() As Single
    Public DIGBNA() As Single
    Public DIGP() As Single
    Public DIGFC() As Single
    Public DIGBC() As Single
    Public DIGC() As Single
    Public REFAT() As Single
    Public DIGFF() As Single
    Public DIGBF() As Single
    Public DIGF() As Single
    Public FEPB3() As Single
    Public FEPC() As Single
    Public FEFP() As Single
    Public FECB1() As Single
    Public FECB2() As Single
    Public FECC() As Single
    Public FEFC() As Single
    Public FEFA() As Single
    Public FEFF() As Single
    Public TotalFEPB3 As Single
    Public TotalFEPC As Single
    Public TotalFEFP As Single
    Public TotalFECB1 As Single
    Public TotalFECB2 As Single
    Public TotalFECC As Single
    Public TotalFEFC As Single
    Public TotalFEFA As Single
    Public TotalFEFF As Single
    Public FEBCW() As Single
    Public FEBCP() As Single
    Public FEBC() As Single
    Public FEBF() As Single
    Public FEBASH() As Single
    Public FEBACT() As Single
    Public TotalFEBCW As Single
    Public TotalFEBCP As Single
    Public TotalFEBC As Single
    Public TotalFEBF As Single
    Public TotalFEBASH As Single
    Public TotalFEBACT As Single
    Public FECHO() As Single
    Public IDM() As Single
    Public FEENGF() As Single
    Public FEENGA() As Single
    Public TotalFECHO As Single
    Public TotalIDM As Single
    Public TotalFEENGF As Single
    Public TotalFEENGA As Single
    Public FEENGP() As Single
    Public FEPROT() As Single
    Public FEFAT() As Single
    Public FEASH() As Single
    Public FETOTAL() As Single
    Public TotalFEENGP As Single
    Public TotalFEPROT As Single
    Public TotalFEFAT As Single
    Public TotalFEASH As Single
    Public FFA_FecalOutput As Single

#End Region

#Region "Metabolizable Proteins"

    Public MPBact As Single
    Public MPFeed As Single
    Public MPConc As Single
    Public MP() As Single
    Public MPI As Single

#End Region

#Region "Undigested OM content"

    Public UndigOM As Single
    Public UndigCP As Single
    Public UndigCB1 As Single
    Public UndigCB2 As Single
    Public UndigCC As Single
    Public UndigCHO As Single
    Public UndigFat As Single
    Public UndigAsh As Single
    Public UndigTotal As Single
    Public MicroOM As Single
    Public MicroProtein As Single
    Public MicroCHOB1 As Single
    Public MicroCHOB2 As Single
    Public MicroCHOC As Single
    Public MicroCHO As Single
    Public MicroFat As Single
    Public MicroAsh As Single
    Public MicroTotal As Single
    Public EndoOM As Single
    Public EndoCP As Single
    Public EndoCHOB1 As Single
    Public EndoCHOB2 As Single
    Public EndoCHOC As Single
    Public EndoCHO As Single
    Public EndoFat As Single
    Public EndoAsh As Single
    Public EndoTotal As Single
    Public TotalFecalOM As Single
    Public TotalFecalCP As Single
    Public TotalFecalCHO As Single
    Public TotalFecalFat As Single
    Public TotalFecalAsh As Single
    Public TotalFecalOutput As Single

#End Region

#Region "Total Digestible Nutrients"

    Public TDN_App() As Single
    Public Frac_TDN_App() As Single
    Public TDN_True() As Single
    Public Frac_TDN_True() As Single
    Public TotalAppTDN As Single
    Public TotalFracAppTDN As Single
    Public TotalTrueTDN As Single
    Public TotalFracTrueTDN As Single

#End Region

#Region "Metabolizable Energy Intake"

    Public MEng() As Single
    Public MEng_Conc() As Single
    Public MEI As Single
    Public TotalMEConc As Single

#End Region

#Region "Net Energy"

    Public NEl_Conc() As Single
    Public NEm_Conc() As Single
    Public NEg_Conc() As Single
    Public NEl() As Single
    Public NEg() As Single
    Public NEm_() As Single
    Public TotalNEmConc As Single
    Public TotalNEgConc As Single
    Public TotalNElConc As Single

#End Region

#Region "Sheep nE-Maintenance"

    Public a2 As Single
    Public S As Single
    Public NEmact As Single
    Public NEmhs As Single
    Public UreaCost As Single
    Public MEm As Single
    Public NEm_WO_ColdStress As Single
    Public MEm_WO_ColdStress As Single
    Public SA As Single
    Public E As Single
    Public z As Single
    Public r As Single
    Public EI As Single
    Public HE As Single
    Public TI As Single
    Public Itot As Single
    Public NEmcs As Single
    Public LCT As Single
    Public NEm As Single
    Public MEMaint As Single
    Public MEIoverMEMaint As Single
    Public EffectiveNDFRequired As Single

#End Region

#Region "Lactation Energy Requirements"

    Public NELact As Single
    Public NELact_per_kg As Single
    Public MELact_per_kg As Single
    Public MELact As Single

#End Region

#Region "Pregnancy Energy Requirements"

    Public NEPreg As Single
    Public NEc As Single
    Public MEc As Single
    Public MEPreg As Single

#End Region

#Region "Growth Energy Requirements"

    Public kg As Single
    Public MEGrowth As Single
    Public NEGrowth As Single
    Public RE As Single
    Public GainLossRateAdj As Single
    Public P As Single
    Public EVG As Single
    ''' <summary>
    ''' Growth sets LWG for lambs and kids; BodyReserves overwrites it with DailyLWC for lactating
    ''' and adult types.
    ''' </summary>
    Public LWG As Single
    Public EBG As Single
    Public EBG_Fat As Single
    Public EBG_Protein As Single
    Public EBG_Water As Single
    Public LWG_Fat As Single
    Public LWG_Protein As Single
    Public LWG_Water As Single

#End Region

#Region "Total Energy Balance"

    ''' <summary>
    ''' Non-negative LWG, read by intake and mineral predictions.
    ''' </summary>
    Public FBWc As Single
    Public METotal As Single
    Public MEBalance As Single

#End Region

#Region "Maintenance Protein Requirements"

    Public NP_Dermal As Single
    Public NP_UEP As Single
    Public NP_FEP As Single
    Public NPMaint As Single
    Public MP_Dermal As Single
    Public MP_UEP As Single
    Public MP_FEP As Single
    Public MPMaint As Single

#End Region

#Region "Lactation Protein Requirements"

    Public NPLact As Single
    Public MPLact As Single
    Public MPLact_per_kg As Single

#End Region

#Region "Pregnancy Protein Requirements"

    Public Pr As Single
    Public NPPreg As Single
    Public MPPreg As Single

#End Region

#Region "Growth Protein Requirements"

    Public MPGrowth As Single
    Public NPGrowth As Single

#End Region

#Region "Total Protein Balance"

    Public MPTotal As Single
    Public MPBalance As Single
    ''' <summary>
    ''' MP surplus as N, read by the next MaintenanceEnergyRequirements call.
    ''' </summary>
    Public ExcessMP_N As Single
    Public TotalNBal As Single

#End Region

#Region "Mineral Requirements"

    Public CaMaint As Single
    Public PMaint As Single
    Public CaPreg As Single
    Public PPreg As Single
    Public CaLact As Single
    Public PLact As Single
    Public CaGrowth As Single
    Public PGrowth As Single
    Public Ca_Req As Single
    Public P_Req As Single
    Public Ca_Balance As Single
    Public P_Balance As Single

#End Region

#Region "Body Reserves"

    Public BCS_Next As Single
    Public EBW As Single
    Public EBW_AF As Single
    Public EBW_AP As Single
    Public EBW_TF As Single
    Public EBW_TP As Single
    Public SBW_AF As Single
    Public SBW_AP As Single
    Public TE As Single
    Public EBW_Next As Single
    Public EBW_TF_Next As Single
    Public EBW_TP_Next As Single
    Public EBW_AF_Next As Single
    Public EBW_AP_Next As Single
    Public SBW_Next As Single
    Public SBW_AF_Next As Single
    Public SBW_AP_Next As Single
    Public TE_Next As Single
    Public ER As Single
    Public LWC_per_deltaBCS As Single
    Public NE_per_kg_LWC As Single
    Public NE_per_kg_LWC_MJ As Single
    Public NP_per_deltaBCS As Single
    Public NP_per_kg_EBW As Single
    Public ME_per_kg_LWC As Single
    Public ME_per_kg_LWC_MJ As Single
    Public ME_per_deltaBCS As Single
    Public CS_Variation As Single
    Public DaysFor1BCSChange As Single
    Public DailyLWC As Single
    Public MJFrom1kgLoss As Single
    Public MJFrom1BCSLoss As Single
    Public McalFrom1kgLoss As Single
    Public McalFrom1BCSLoss As Single
    Public MilkFrom1kgLoss As Single
    Public MilkFrom1BCSLoss As Single
    Public MilkFromReservesLoss As Single
    Public MilkProteinFromReservesLoss As Single

#End Region

#Region "Predicted Dry Matter Intake"

    ''' <summary>
    ''' Results of DigestibilityComputations, plus PredDMI.
    ''' </summary>
    Public TotalDM_per As Single
    Public TotalOM_per As Single
    Public RuminalNDF As Single
    Public TotalNDF_per As Single
    Public ApparentCP As Single
    Public TrueCP As Single
    Public TotalFat_per As Single
    Public TotalAsh_per As Single
    Public AppNDS As Single
    Public TrueNDS As Single
    Public TrueNDS_OM As Single
    Public PredDMI As Single

#End Region

End Class
