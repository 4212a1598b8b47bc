''' <summary>
''' Holds one colour scheme for custom drawing as a set of System.Drawing pens and brushes, each
''' created with its default colour when a Skin is constructed. Most entries are private fields
''' wrapped by read/write properties that hand out and replace the same Pen object, so a caller that
''' changes a returned pen changes it for every later reader of this Skin. The button entries come
''' in four parallel groups (Normal, Focus, Click, Inactif), each with a border pen, a border
''' thickness, four fill pens and a text pen. Flash is the one entry with dependants: its setter
''' rebuilds the translucent Flash1 to Flash3 through UpdateFlashColors.
''' </summary>
Public Class Skin
    ''' <summary>
    ''' Default title of the skin; SkinTitle replaces it with any string, Nothing included, without
    ''' a check.
    ''' </summary>
    Private m_SkinTitle As String = "melroNor"
    Public Property SkinTitle() As String
        Get
            Return m_SkinTitle
        End Get
        Set(ByVal Value As String)
            m_SkinTitle = Value
        End Set
    End Property

    ''' <summary>
    ''' Every pen here is built with the one-argument Pen constructor, so its width is 1, and
    ''' three-argument Color.FromArgb gives alpha 255, fully opaque. Each Skin instance gets its own
    ''' set of pens.
    ''' </summary>
    Private m_TitleActive As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(255, 255, 255))
    Private m_TitleInactive As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(100, 100, 100))
    ''' <summary>
    ''' BorderWindowActive and BorderWindowInactive start with the same colour (90, 110, 130) but
    ''' are separate Pen objects, so replacing or editing one leaves the other unchanged.
    ''' </summary>
    Private m_BorderWindowActive As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(90, 110, 130))
    Private m_BorderWindowInactive As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(90, 110, 130))
    ''' <summary>
    ''' DarkTitleShadow starts with the same value as FormActiveTitle2, while LightTitleShadow is a
    ''' lighter tone (148, 174, 206).
    ''' </summary>
    Private m_DarkTitleShadow As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(90, 110, 130))
    Private m_LightTitleShadow As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(148, 174, 206))
    ''' <summary>
    ''' DarkBorder starts at (33, 33, 33), the same value as HSep1, but as its own Pen.
    ''' </summary>
    Private m_DarkBorder As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(33, 33, 33))
    ''' <summary>
    ''' TitleSeparator (57, 73, 82) and BorderWindow (57, 57, 50) are close dark tones but not
    ''' equal.
    ''' </summary>
    Private m_TitleSeparator As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(57, 73, 82))
    Private m_BorderWindow As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(57, 57, 50))
    ''' <summary>
    ''' The active title pair goes from (118, 139, 162) to the darker (90, 110, 130); the inactive
    ''' pair is grey, (180, 180, 180) then (150, 150, 150).
    ''' </summary>
    Private m_FormActiveTitle1 As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(118, 139, 162))
    Private m_FormActiveTitle2 As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(90, 110, 130))
    Private m_FormInactiveTitle1 As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(180, 180, 180))
    Private m_FormInactiveTitle2 As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(150, 150, 150))
    ''' <summary>
    ''' Form1 and Form2 hold (249, 249, 249) and (208, 208, 208); the Status, btBarTitle and btBar
    ''' pairs below start with the same two values, each as a separate Pen.
    ''' </summary>
    Private m_Form1 As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(249, 249, 249))
    Private m_Form2 As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(208, 208, 208))
    ''' <summary>
    ''' HSep1 is dark (33, 33, 33) and HSep2 light (210, 210, 210), a contrasting pair.
    ''' </summary>
    Private m_HSep1 As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(33, 33, 33))
    Private m_HSep2 As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(210, 210, 210))


    ''' <summary>
    ''' Normal button state: border pen, border thickness, fills Couleur1 to Couleur4 and text pen.
    ''' The Focus, Click and Inactif groups below repeat this layout field for field.
    ''' </summary>
    Private m_btBordureNormal As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(95, 95, 95))
    ''' <summary>
    ''' The thickness is a plain Integer kept beside the border pen; nothing in this class copies it
    ''' into the pen's Width, which stays at 1.
    ''' </summary>
    Private m_btBordureEpaisseurNormal As Integer = 1
    Private m_btCouleur1Normal As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(249, 249, 249))
    Private m_btCouleur2Normal As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(237, 237, 237))
    Private m_btCouleur3Normal As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(218, 218, 218))
    Private m_btCouleur4Normal As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(255, 255, 255))
    Private m_btTexteNormal As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(0, 0, 0))

    ''' <summary>
    ''' Focus keeps every colour of the Normal group; its only default difference is a border
    ''' thickness of 2 instead of 1.
    ''' </summary>
    Private m_btBordureFocus As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(95, 95, 95))
    Private m_btBordureEpaisseurFocus As Integer = 2
    Private m_btCouleur1Focus As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(249, 249, 249))
    Private m_btCouleur2Focus As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(237, 237, 237))
    Private m_btCouleur3Focus As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(218, 218, 218))
    Private m_btCouleur4Focus As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(255, 255, 255))
    Private m_btTexteFocus As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(0, 0, 0))

    ''' <summary>
    ''' Click uses a green border (30, 154, 30), green fills and white text, unlike the black text
    ''' of Normal and Focus.
    ''' </summary>
    Private m_btBordureClick As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(30, 154, 30))
    Private m_btBordureEpaisseurClick As Integer = 1
    Private m_btCouleur1Click As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(150, 237, 160))
    Private m_btCouleur2Click As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(113, 238, 146))
    Private m_btCouleur3Click As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(82, 237, 129))
    Private m_btCouleur4Click As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(130, 255, 186))
    Private m_btTexteClick As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(255, 255, 255))

    ''' <summary>
    ''' Inactif has all four fills at (237, 237, 237), so the face is flat, and its text pen (95,
    ''' 95, 95) matches its border.
    ''' </summary>
    Private m_btBordureInactif As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(95, 95, 95))
    Private m_btBordureEpaisseurInactif As Integer = 1
    Private m_btCouleur1Inactif As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(237, 237, 237))
    Private m_btCouleur2Inactif As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(237, 237, 237))
    Private m_btCouleur3Inactif As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(237, 237, 237))
    Private m_btCouleur4Inactif As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(237, 237, 237))
    Private m_btTexteInactif As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(95, 95, 95))


    ''' <summary>
    ''' Status1 and Status2 default to the same values as Form1 and Form2.
    ''' </summary>
    Private m_Status1 As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(249, 249, 249))
    Private m_Status2 As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(208, 208, 208))

    ''' <summary>
    ''' Flash starts pure green and opaque; Flash1 to Flash3 take their red, green and blue from it.
    ''' </summary>
    Private m_Flash As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(0, 255, 0))
    ''' <summary>
    ''' Flash1 to Flash3 are Flash with alpha 120, 60 and 20 out of 255, about 47%, 24% and 8%
    ''' opacity. These start values match the default Flash, and after that they are rebuilt only by
    ''' UpdateFlashColors.
    ''' </summary>
    Private m_Flash1 As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(120, 0, 255, 0))
    Private m_Flash2 As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(60, 0, 255, 0))
    Private m_Flash3 As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(20, 0, 255, 0))

    Private m_btBarTitle1 As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(249, 249, 249))
    Private m_btBarTitle2 As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(208, 208, 208))

    Private m_btBar1 As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(249, 249, 249))
    Private m_btBar2 As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(208, 208, 208))



    ''' <summary>
    ''' Like the other Pen properties, the getter hands out the stored object itself, and the setter
    ''' stores whatever it gets, Nothing included, without a check.
    ''' </summary>
    Public Property TitleActive() As System.Drawing.Pen
        Get
            Return m_TitleActive
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_TitleActive = Value
        End Set
    End Property

    Public Property TitleInactive() As System.Drawing.Pen
        Get
            Return m_TitleInactive
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_TitleInactive = Value
        End Set
    End Property

    Public Property BorderWindowActive() As System.Drawing.Pen
        Get
            Return m_BorderWindowActive
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_BorderWindowActive = Value
        End Set
    End Property
    Public Property BorderWindowInactive() As System.Drawing.Pen
        Get
            Return m_BorderWindowInactive
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_BorderWindowInactive = Value
        End Set
    End Property

    Public Property DarkTitleShadow() As System.Drawing.Pen
        Get
            Return m_DarkTitleShadow
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_DarkTitleShadow = Value
        End Set
    End Property

    Public Property LightTitleShadow() As System.Drawing.Pen
        Get
            Return m_LightTitleShadow
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_LightTitleShadow = Value
        End Set
    End Property
    Public Property DarkBorder() As System.Drawing.Pen
        Get
            Return m_DarkBorder
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_DarkBorder = Value
        End Set
    End Property

    Public Property TitleSeparator() As System.Drawing.Pen
        Get
            Return m_TitleSeparator
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_TitleSeparator = Value
        End Set
    End Property

    Public Property BorderWindow() As System.Drawing.Pen
        Get
            Return m_BorderWindow
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_BorderWindow = Value
        End Set
    End Property

    Public Property FormActiveTitle1() As System.Drawing.Pen
        Get
            Return m_FormActiveTitle1
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_FormActiveTitle1 = Value
        End Set
    End Property
    Public Property FormActiveTitle2() As System.Drawing.Pen
        Get
            Return m_FormActiveTitle2
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_FormActiveTitle2 = Value
        End Set
    End Property
    Public Property FormInactiveTitle1() As System.Drawing.Pen
        Get
            Return m_FormInactiveTitle1
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_FormInactiveTitle1 = Value
        End Set
    End Property
    Public Property FormInactiveTitle2() As System.Drawing.Pen
        Get
            Return m_FormInactiveTitle2
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_FormInactiveTitle2 = Value
        End Set
    End Property

    Public Property Form1() As System.Drawing.Pen
        Get
            Return m_Form1
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_Form1 = Value
        End Set
    End Property
    Public Property Form2() As System.Drawing.Pen
        Get
            Return m_Form2
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_Form2 = Value
        End Set
    End Property

    Public Property HSep1() As System.Drawing.Pen
        Get
            Return m_HSep1
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_HSep1 = Value
        End Set
    End Property
    Public Property HSep2() As System.Drawing.Pen
        Get
            Return m_HSep2
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_HSep2 = Value
        End Set
    End Property

    Public Property btBordureNormal() As System.Drawing.Pen
        Get
            Return m_btBordureNormal
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btBordureNormal = Value
        End Set
    End Property
    ''' <summary>
    ''' Stores any Integer with no range check; zero or negative values are kept as given.
    ''' </summary>
    Public Property btBordureEpaisseurNormal() As Integer
        Get
            Return m_btBordureEpaisseurNormal
        End Get
        Set(ByVal Value As Integer)
            m_btBordureEpaisseurNormal = Value
        End Set
    End Property

    Public Property btCouleur1Normal() As System.Drawing.Pen
        Get
            Return m_btCouleur1Normal
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btCouleur1Normal = Value
        End Set
    End Property
    Public Property btCouleur2Normal() As System.Drawing.Pen
        Get
            Return m_btCouleur2Normal
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btCouleur2Normal = Value
        End Set
    End Property
    Public Property btCouleur3Normal() As System.Drawing.Pen
        Get
            Return m_btCouleur3Normal
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btCouleur3Normal = Value
        End Set
    End Property
    Public Property btCouleur4Normal() As System.Drawing.Pen
        Get
            Return m_btCouleur4Normal
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btCouleur4Normal = Value
        End Set
    End Property

    Public Property btTexteNormal() As System.Drawing.Pen
        Get
            Return m_btTexteNormal
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btTexteNormal = Value
        End Set
    End Property

    Public Property btBordureFocus() As System.Drawing.Pen
        Get
            Return m_btBordureFocus
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btBordureFocus = Value
        End Set
    End Property
    ''' <summary>
    ''' Default 2, one more than the other three states; as with them, the value is not applied to
    ''' btBordureFocus here.
    ''' </summary>
    Public Property btBordureEpaisseurFocus() As Integer
        Get
            Return m_btBordureEpaisseurFocus
        End Get
        Set(ByVal Value As Integer)
            m_btBordureEpaisseurFocus = Value
        End Set
    End Property

    Public Property btCouleur1Focus() As System.Drawing.Pen
        Get
            Return m_btCouleur1Focus
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btCouleur1Focus = Value
        End Set
    End Property
    Public Property btCouleur2Focus() As System.Drawing.Pen
        Get
            Return m_btCouleur2Focus
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btCouleur2Focus = Value
        End Set
    End Property
    Public Property btCouleur3Focus() As System.Drawing.Pen
        Get
            Return m_btCouleur3Focus
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btCouleur3Focus = Value
        End Set
    End Property
    Public Property btCouleur4Focus() As System.Drawing.Pen
        Get
            Return m_btCouleur4Focus
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btCouleur4Focus = Value
        End Set
    End Property

    Public Property btTexteFocus() As System.Drawing.Pen
        Get
            Return m_btTexteFocus
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btTexteFocus = Value
        End Set
    End Property

    Public Property btBordureClick() As System.Drawing.Pen
        Get
            Return m_btBordureClick
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btBordureClick = Value
        End Set
    End Property
    Public Property btBordureEpaisseurClick() As Integer
        Get
            Return m_btBordureEpaisseurClick
        End Get
        Set(ByVal Value As Integer)
            m_btBordureEpaisseurClick = Value
        End Set
    End Property

    Public Property btCouleur1Click() As System.Drawing.Pen
        Get
            Return m_btCouleur1Click
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btCouleur1Click = Value
        End Set
    End Property
    Public Property btCouleur2Click() As System.Drawing.Pen
        Get
            Return m_btCouleur2Click
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btCouleur2Click = Value
        End Set
    End Property
    Public Property btCouleur3Click() As System.Drawing.Pen
        Get
            Return m_btCouleur3Click
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btCouleur3Click = Value
        End Set
    End Property
    Public Property btCouleur4Click() As System.Drawing.Pen
        Get
            Return m_btCouleur4Click
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btCouleur4Click = Value
        End Set
    End Property

    Public Property btTexteClick() As System.Drawing.Pen
        Get
            Return m_btTexteClick
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btTexteClick = Value
        End Set
    End Property
    ''' <summary>
    ''' btBordureInactif has the same default (95, 95, 95) as the Normal and Focus borders; only
    ''' Click differs.
    ''' </summary>
    Public Property btBordureInactif() As System.Drawing.Pen
        Get
            Return m_btBordureInactif
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btBordureInactif = Value
        End Set
    End Property
    Public Property btBordureEpaisseurInactif() As Integer
        Get
            Return m_btBordureEpaisseurInactif
        End Get
        Set(ByVal Value As Integer)
            m_btBordureEpaisseurInactif = Value
        End Set
    End Property


    Public Property btCouleur1Inactif() As System.Drawing.Pen
        Get
            Return m_btCouleur1Inactif
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btCouleur1Inactif = Value
        End Set
    End Property
    Public Property btCouleur2Inactif() As System.Drawing.Pen
        Get
            Return m_btCouleur2Inactif
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btCouleur2Inactif = Value
        End Set
    End Property
    Public Property btCouleur3Inactif() As System.Drawing.Pen
        Get
            Return m_btCouleur3Inactif
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btCouleur3Inactif = Value
        End Set
    End Property
    Public Property btCouleur4Inactif() As System.Drawing.Pen
        Get
            Return m_btCouleur4Inactif
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btCouleur4Inactif = Value
        End Set
    End Property

    ''' <summary>
    ''' btTexteInactif is the only default text pen that is grey rather than black or white.
    ''' </summary>
    Public Property btTexteInactif() As System.Drawing.Pen
        Get
            Return m_btTexteInactif
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btTexteInactif = Value
        End Set
    End Property
    Public Property Status1() As System.Drawing.Pen
        Get
            Return m_Status1
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_Status1 = Value
        End Set
    End Property
    Public Property Status2() As System.Drawing.Pen
        Get
            Return m_Status2
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_Status2 = Value
        End Set
    End Property
    ''' <summary>
    ''' Flash is the only property whose setter does more than store the value.
    ''' </summary>
    Public Property Flash() As System.Drawing.Pen
        Get
            Return m_Flash
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            ' The new pen must be stored before UpdateFlashColors runs, because that method reads
            ' m_Flash. If Value is Nothing, the store succeeds, UpdateFlashColors then throws
            ' NullReferenceException on m_Flash.Color, and Flash1 to Flash3 keep their old pens.
            m_Flash = Value
            UpdateFlashColors()
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds the three derived pens from the current Flash colour with fixed alphas 120, 60 and
    ''' 20. Example: Flash set to red (255, 0, 0) gives Flash1 = (120, 255, 0, 0), Flash2 = (60,
    ''' 255, 0, 0) and Flash3 = (20, 255, 0, 0). Changing the Color of the pen returned by Flash
    ''' bypasses the setter, so this method has to be called afterwards to bring the three pens back
    ''' in line.
    ''' </summary>
    Public Sub UpdateFlashColors()
        ' Only R, G and B are read, so Flash's own alpha is dropped and a half-transparent Flash
        ' still yields Flash1 at alpha 120. New Pen objects replace the old ones, so a caller
        ' still holding an earlier Flash1 keeps the old colour.
        m_Flash1 = New System.Drawing.Pen(Color.FromArgb(120, m_Flash.Color.R, m_Flash.Color.G, m_Flash.Color.B))
        m_Flash2 = New System.Drawing.Pen(Color.FromArgb(60, m_Flash.Color.R, m_Flash.Color.G, m_Flash.Color.B))
        m_Flash3 = New System.Drawing.Pen(Color.FromArgb(20, m_Flash.Color.R, m_Flash.Color.G, m_Flash.Color.B))
    End Sub

    ''' <summary>
    ''' No setter, because these follow Flash and change only through UpdateFlashColors.
    ''' </summary>
    Public ReadOnly Property Flash1() As System.Drawing.Pen
        Get
            Return m_Flash1
        End Get
    End Property
    Public ReadOnly Property Flash2() As System.Drawing.Pen
        Get
            Return m_Flash2
        End Get
    End Property
    Public ReadOnly Property Flash3() As System.Drawing.Pen
        Get
            Return m_Flash3
        End Get
    End Property

    ''' <summary>
    ''' btBarTitle1 and btBarTitle2 start with the same pair as Form1 and Form2.
    ''' </summary>
    Public Property btBarTitle1() As System.Drawing.Pen
        Get
            Return m_btBarTitle1
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btBarTitle1 = Value
        End Set
    End Property

    Public Property btBarTitle2() As System.Drawing.Pen
        Get
            Return m_btBarTitle2
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btBarTitle2 = Value
        End Set
    End Property

    ''' <summary>
    ''' btBar1 and btBar2 repeat that default pair again; each can be set on its own.
    ''' </summary>
    Public Property btBar1() As System.Drawing.Pen
        Get
            Return m_btBar1
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btBar1 = Value
        End Set
    End Property
    Public Property btBar2() As System.Drawing.Pen
        Get
            Return m_btBar2
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            m_btBar2 = Value
        End Set
    End Property

    ''' <summary>
    ''' These last entries are public fields rather than properties, so a caller can replace or edit
    ''' them directly with no setter in between. c_BrushBackColor is a SolidBrush for fills, and the
    ''' two separator pens are a light grey (220) and a darker one (160) for the selected case.
    ''' </summary>
    Public c_BrushBackColor As New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(243, 243, 243))
    Public c_HVSep As New System.Drawing.Pen(System.Drawing.Color.FromArgb(220, 220, 220))
    Public c_HVSepSel As New System.Drawing.Pen(System.Drawing.Color.FromArgb(160, 160, 160))

    ''' <summary>
    ''' Menu brushes: dark text (44, 44, 44) normally, white text when selected, a light hot
    ''' background (235, 235, 235) and a red (250, 40, 40) click background.
    ''' </summary>
    Public MenuTextNormal As New SolidBrush(Color.FromArgb(44, 44, 44))
    Public MenuTextSelected As New SolidBrush(Color.White)
    Public MenuSelectionHot As New SolidBrush(Color.FromArgb(235, 235, 235))
    Public MenuSelectionClick As New SolidBrush(Color.FromArgb(250, 40, 40))


End Class
