''' <summary>
''' How an assembly position is joined to its mating position (AssyPosition.Mate_Type).
''' </summary>
Public Enum MateType
    None
    Gear
    Shaft
    Bore
    Belt_or_Chain
    Joined_Part_Side_1
    Joined_Part_Side_2
End Enum

''' <summary>
''' Kind of object shown in the main window (Default1.ComponentActive).
''' </summary>
Public Enum ComponentActiveType
    ComponentActive
    Options
    Registration
    AnnotationSelectorActive
    AssyPosition
    Assembly
    Other
End Enum

''' <summary>
''' Operator of Default1.SimpleMathAdd.
''' </summary>
Public Enum MathType
    Plus
    Minus
    Multiply
    Divide
End Enum

''' <summary>
''' Hand of a helix; 0 is shown as "Right Hand".
''' </summary>
Public Enum HelixDirection
    Right_Hand = 0
    Left_Hand = 1
End Enum

''' <summary>
''' Unit system compared with a component's Units; the values equal those of ciUnits.
''' </summary>
Public Enum UnitTypeGTX
    Inches_HP = ciUnits.Inches
    Metric_kW = ciUnits.Metric
End Enum

''' <summary>
''' Which models of a cycloidal set are created.
''' </summary>
Public Enum CycloidalCreation
    All_Models
    Lobe_Model
    Pin_Model
    Lobe_Model_Internal
    Lobe_Model_External
End Enum

Public Enum enumThreadDirection
    Right
    Left
End Enum

''' <summary>
''' Position of the bore keyway relative to the teeth.
''' </summary>
Public Enum KeywayPos
    On_Space_Center
    On_Tooth_Center
End Enum

''' <summary>
''' Hexalobular socket sizes T6 to T100.
''' </summary>
Public Enum HexulobularSocketNo
    _6
    _8
    _10
    _15
    _20
    _25
    _30
    _40
    _45
    _50
    _55
    _60
    _70
    _80
    _90
    _100
End Enum

''' <summary>
''' Slots of the sprocket look-up arrays: A and T index m_K(1) (standard series and heavy series
''' transverse pitch); h1 indexes m_dblStream, whose slot 0 is taken.
''' </summary>
Public Enum AppLookup
    A = 0
    T = 1
    h1 = 2
End Enum

''' <summary>
''' Output format of frmSizing.CreateDataFile.
''' </summary>
Public Enum DataFileType
    Excel
    Text
    CSV
End Enum

''' <summary>
''' Output format of frmDalnoNex.CreateInvoluteXYFile.
''' </summary>
Public Enum FileType
    DXF
    Excel
    TXT
    CSV
End Enum
