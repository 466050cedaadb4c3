' Builds a four-column table of gear sizing data (term, symbol, pinion value, gear value) and
' writes it out as an Excel sheet, a column-aligned text file or a CSV file, depending on the
' requested type. The rows go into one flat Object array, four slots per row, in input, factor,
' bending-strength and pitting-resistance sections. Rows that carry one value for the pair get a
' tilde marker in the pinion slot, except in Excel mode; the text and CSV writers check for that
' marker. The thread culture is switched to U.S. English while the table is built and written, and
' it is put back before each branch returns. The text and CSV files are then opened in Notepad.
Option Strict Off
Option Explicit On
Namespace Global.DraviRixSE
Partial Public Class frmSizing
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reports whatever mySpurSizingp, mySpurSizingg, objSpurPinion, objSpurGear, cboLoadingType
    ''' and the form-level dblCp, dblK, dblCG, dblF, dblKac and dblsc hold when it is called; it
    ''' does not compute any of them. The table is assembled first, then one of three writers reads
    ''' it back four slots at a time.
    ''' </summary>
    Public Sub CreateDataFile(ByVal FileType As DataFileType) '***********************************************************************************************
        '
        '*  Description: This function creates a data file.
        '
        '*  Parameters: Excel creates a file format created for output into Excel.  Text creates a file similar to
        '*              the output data file but for read only use.  It removes the ~ and converts the _ to a space.
        '*              Note Microsoft Notepad is particular about spaces at the end of each line or it will cut off
        '*              the Pitting Resistance Part of the data.  The CSV (comma separated variables) is for exporting
        '*              to other software such as when interfacing AutoCAD Mechanical with DraviRixSE. In AutoCAD
        '*              Mechanical you can "Import" data from a CSV file.  The fields you wish to import into AutoCAD
        '*              Mechanical must match in spelling with the first row of the CSV file.
        '
        '*  Returns: Nothing
        '
        '***********************************************************************************************************
        Dim K As Integer = 1
        Dim MorePages As Boolean = False
        Dim DataRange As String
        Dim Range As String
        Dim FileName As String
        Dim TextFields(3) As Object
        Dim CulturalName As System.Globalization.CultureInfo
        Dim CodeCultureName As System.Globalization.CultureInfo
        Dim NumberFormat As String
        Dim tmpString As String
        Dim StartCell As String
        Dim Excel As Object
        Dim TermColumnWidth() As Short
        Dim ShellCop As Double
        Dim strFile As String
        Dim FilePath As String
        Dim intFile As Short
        Dim TextLine As String
        Dim Underline As String
        Dim LastPrintedLineIndex As Short
        Dim ShiftedVersion As String
        Dim LeftPad As Short

        ' The user's culture is kept here so each branch below can put it back before leaving the
        ' method.
        CulturalName = System.Globalization.CultureInfo.CurrentCulture 'Used to store the current Cultural Info Settings
        CodeCultureName = New System.Globalization.CultureInfo("en-US", False) 'Instantiates a class form for the specific U.S. culture most compatible with Programming Language
        ' Under en-US, Format and the later implicit number-to-string conversions use a period for
        ' decimals and a comma for grouping, so Format(1234.5, "#,##0.0") gives "1,234.5" whatever
        ' the user's regional settings are.
        System.Threading.Thread.CurrentThread.CurrentCulture = CodeCultureName 'A Cultural Setting For The U.S.
        NumberFormat = "#0.000000" 'For Range 1
        tmpString = "#0.0000" 'For Range 2

        ' The name is fixed, so each text or CSV export overwrites the same temp01 file in the
        ' Documents folder.
        FileName = "temp01"
        FileName = Replace(FileName, "\", "")
        ' The tilde marks a pinion slot whose value stands for both members. Excel mode clears the
        ' marker, so there the same value simply appears in both columns.
        StartCell = "~"
        If FileType = DataFileType.Excel Then
            StartCell = "" 'For Excel The ~ Is Not Needed
        End If

        ' The array starts with four slots, which is row 0. Row K always sits at indices K*4
        ' (term), K*4+1 (symbol), K*4+2 (pinion) and K*4+3 (gear), and every writer below depends
        ' on that layout.
        TextFields(TextFields.Length - 4) = "INPUT DATA"
        TextFields(TextFields.Length - 3) = ""
        TextFields(TextFields.Length - 2) = ""
        TextFields(TextFields.Length - 1) = ""

        ' ReDim Preserve sets the new upper bound to the old Length + 3, so the array grows by
        ' four and keeps its contents. For example, a length of 4 becomes 8, and the new row fills
        ' indices 4 to 7, which are Length - 4 to Length - 1.
        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Revolutions Per Minute"
        TextFields(TextFields.Length - 3) = "RPM"
        TextFields(TextFields.Length - 2) = mySpurSizingp.RPM
        TextFields(TextFields.Length - 1) = mySpurSizingg.RPM

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Torque IN LBS"
        TextFields(TextFields.Length - 3) = "T"
        TextFields(TextFields.Length - 2) = mySpurSizingp.Torque
        TextFields(TextFields.Length - 1) = mySpurSizingg.Torque

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Input Horse Power"
        TextFields(TextFields.Length - 3) = "HP"
        TextFields(TextFields.Length - 2) = mySpurSizingp.HorsePower
        TextFields(TextFields.Length - 1) = "n/a"

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Tooth Load, LBS (along pitch line)"
        TextFields(TextFields.Length - 3) = "REQ WP"
        ' In a shared-value row the pinion slot gets the marker and the gear slot the plain value.
        ' The text writer centres the value across both columns, and the CSV writer copies the
        ' plain value into both.
        TextFields(TextFields.Length - 2) = StartCell & mySpurSizingp.ToothLoad
        TextFields(TextFields.Length - 1) = mySpurSizingp.ToothLoad

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Ultimate Tensile PSI"
        TextFields(TextFields.Length - 3) = ""
        TextFields(TextFields.Length - 2) = objSpurPinion.Tensile_Strength_Ultimate_PSI
        TextFields(TextFields.Length - 1) = objSpurGear.Tensile_Strength_Ultimate_PSI

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Safe Material Stress (Static) PSI"
        TextFields(TextFields.Length - 3) = "saT"
        TextFields(TextFields.Length - 2) = objSpurPinion.Safe_Bending_Strength_PSI
        TextFields(TextFields.Length - 1) = objSpurGear.Safe_Bending_Strength_PSI

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Pitch Line Velocity Feet/Minute"
        TextFields(TextFields.Length - 3) = "vt"
        TextFields(TextFields.Length - 2) = StartCell & mySpurSizingp.PitchLineVelocity
        TextFields(TextFields.Length - 1) = mySpurSizingp.PitchLineVelocity

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Number of Teeth"
        TextFields(TextFields.Length - 3) = ""
        ' Most slots store raw numbers as Object, and those are turned into text later under the
        ' en-US culture. These two slots are converted to strings at this point.
        TextFields(TextFields.Length - 2) = objSpurPinion.Number_of_teeth.ToString
        TextFields(TextFields.Length - 1) = objSpurGear.Number_of_teeth.ToString

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Diametral Pitch, Normal"
        TextFields(TextFields.Length - 3) = "Pnd"
        TextFields(TextFields.Length - 2) = StartCell & objSpurPinion.Pitch_Diametral_Normal
        TextFields(TextFields.Length - 1) = objSpurPinion.Pitch_Diametral_Normal

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Helix Angle"
        TextFields(TextFields.Length - 3) = "PSI(s)"
        TextFields(TextFields.Length - 2) = StartCell & objSpurPinion.Helix_Angle
        TextFields(TextFields.Length - 1) = objSpurPinion.Helix_Angle

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Face Width"
        TextFields(TextFields.Length - 3) = "F"
        TextFields(TextFields.Length - 2) = objSpurPinion.Face_Width
        TextFields(TextFields.Length - 1) = objSpurGear.Face_Width

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Tooth Thickness Area"
        TextFields(TextFields.Length - 3) = ""
        TextFields(TextFields.Length - 2) = mySpurSizingp.ToothThicknessArea
        TextFields(TextFields.Length - 1) = mySpurSizingg.ToothThicknessArea

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Tooth Form Factor (calculated)"
        TextFields(TextFields.Length - 3) = "Y"
        TextFields(TextFields.Length - 2) = mySpurSizingp.Y_ToothFormFactor
        TextFields(TextFields.Length - 1) = mySpurSizingg.Y_ToothFormFactor

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Geometry Factor for Bending Strength"
        TextFields(TextFields.Length - 3) = "J"
        TextFields(TextFields.Length - 2) = mySpurSizingp.J_GeometryFactorBending
        TextFields(TextFields.Length - 1) = mySpurSizingg.J_GeometryFactorBending

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Tooth Load Safe"
        TextFields(TextFields.Length - 3) = "W"
        TextFields(TextFields.Length - 2) = mySpurSizingp.ToothLoadSafe
        TextFields(TextFields.Length - 1) = mySpurSizingg.ToothLoadSafe

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Max Allowable Torque in-lb WD/2"
        TextFields(TextFields.Length - 3) = ""
        TextFields(TextFields.Length - 2) = mySpurSizingp.TorqueMaxp
        TextFields(TextFields.Length - 1) = mySpurSizingg.TorqueMaxg

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Safe HP Capacity Wvt/33,000"
        TextFields(TextFields.Length - 3) = ""
        TextFields(TextFields.Length - 2) = mySpurSizingp.HPSafep
        TextFields(TextFields.Length - 1) = mySpurSizingg.HPSafeg

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Service Factor, Safe HP/Input HP"
        TextFields(TextFields.Length - 3) = ""
        TextFields(TextFields.Length - 2) = mySpurSizingp.ServiceFactorp
        TextFields(TextFields.Length - 1) = mySpurSizingg.ServiceFactorg

        'Adds a completely blank row
        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = ""
        TextFields(TextFields.Length - 3) = ""
        TextFields(TextFields.Length - 2) = ""
        TextFields(TextFields.Length - 1) = ""

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "FACTORS"
        TextFields(TextFields.Length - 3) = ""
        TextFields(TextFields.Length - 2) = ""
        TextFields(TextFields.Length - 1) = ""

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Rim Thickness Factor"
        TextFields(TextFields.Length - 3) = "KB"
        ' Format rounds to two decimals and stores a string, so a factor of 1.256 is shown as
        ' "1.26".
        TextFields(TextFields.Length - 2) = Format(objSpurPinion.dblKB, "0.00")
        TextFields(TextFields.Length - 1) = Format(objSpurGear.dblKB, "0.00")

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Bending Strength Stress Cycle Factor"
        TextFields(TextFields.Length - 3) = "YN"
        TextFields(TextFields.Length - 2) = Format(objSpurPinion.dblYN, "0.00")
        TextFields(TextFields.Length - 1) = Format(objSpurGear.dblYN, "0.00")

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Overload Factor"
        TextFields(TextFields.Length - 3) = "Ko"
        ' From here through the reliability factor, both slots are read from objSpurPinion and
        ' marked as shared, so each factor appears once for the pair.
        TextFields(TextFields.Length - 2) = StartCell & Format(objSpurPinion.dblKo, "0.00")
        TextFields(TextFields.Length - 1) = Format(objSpurPinion.dblKo, "0.00")

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Dynamic Factor"
        TextFields(TextFields.Length - 3) = "Kv"
        TextFields(TextFields.Length - 2) = StartCell & Format(objSpurPinion.dblKv, "0.00")
        TextFields(TextFields.Length - 1) = Format(objSpurPinion.dblKv, "0.00")

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Size Factor"
        TextFields(TextFields.Length - 3) = "Ks"
        TextFields(TextFields.Length - 2) = StartCell & Format(objSpurPinion.dblKs, "0.00")
        TextFields(TextFields.Length - 1) = Format(objSpurPinion.dblKs, "0.00")

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Load Distribution Factor"
        TextFields(TextFields.Length - 3) = "Km"
        TextFields(TextFields.Length - 2) = StartCell & Format(objSpurPinion.dblKm, "0.00")
        TextFields(TextFields.Length - 1) = Format(objSpurPinion.dblKm, "0.00")

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Surface Condition Factor"
        TextFields(TextFields.Length - 3) = "Cf"
        TextFields(TextFields.Length - 2) = StartCell & Format(objSpurPinion.dblCf, "0.00")
        TextFields(TextFields.Length - 1) = Format(objSpurPinion.dblCf, "0.00")

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Stress Cycle Factor"
        TextFields(TextFields.Length - 3) = "ZN"
        TextFields(TextFields.Length - 2) = StartCell & Format(objSpurPinion.dblZN, "0.00")
        TextFields(TextFields.Length - 1) = Format(objSpurPinion.dblZN, "0.00")

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Hardness Ratio Factor"
        TextFields(TextFields.Length - 3) = "CH"
        TextFields(TextFields.Length - 2) = StartCell & Format(objSpurPinion.dblCH, "0.00")
        TextFields(TextFields.Length - 1) = Format(objSpurPinion.dblCH, "0.00")

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Safety Factor"
        TextFields(TextFields.Length - 3) = "SH"
        TextFields(TextFields.Length - 2) = StartCell & Format(objSpurPinion.dblSH, "0.00")
        TextFields(TextFields.Length - 1) = Format(objSpurPinion.dblSH, "0.00")

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Temperature Factor"
        TextFields(TextFields.Length - 3) = "KT"
        TextFields(TextFields.Length - 2) = StartCell & Format(objSpurPinion.dblKT, "0.00")
        TextFields(TextFields.Length - 1) = Format(objSpurPinion.dblKT, "0.00")

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Reliability Factor"
        TextFields(TextFields.Length - 3) = "KR"
        TextFields(TextFields.Length - 2) = StartCell & Format(objSpurPinion.dblKR, "0.00")
        TextFields(TextFields.Length - 1) = Format(objSpurPinion.dblKR, "0.00")

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = ""
        TextFields(TextFields.Length - 3) = ""
        TextFields(TextFields.Length - 2) = ""
        TextFields(TextFields.Length - 1) = ""

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "BENDING STRENGTH"
        TextFields(TextFields.Length - 3) = ""
        TextFields(TextFields.Length - 2) = ""
        TextFields(TextFields.Length - 1) = ""

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Type of Loading"
        TextFields(TextFields.Length - 3) = ""
        ' The loading type is the combo box's displayed text, placed in a shared row.
        TextFields(TextFields.Length - 2) = StartCell & cboLoadingType.Text
        TextFields(TextFields.Length - 1) = cboLoadingType.Text

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Load Pressure Angle"
        TextFields(TextFields.Length - 3) = "anL"
        TextFields(TextFields.Length - 2) = mySpurSizingp.LoadPAdeg
        TextFields(TextFields.Length - 1) = mySpurSizingg.LoadPAdeg

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Height of Lewis Parabola"
        TextFields(TextFields.Length - 3) = "hF"
        TextFields(TextFields.Length - 2) = mySpurSizingp.hF_HeightofLewisParabola
        TextFields(TextFields.Length - 1) = mySpurSizingg.hF_HeightofLewisParabola

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Tooth Thickness at Critical Section"
        TextFields(TextFields.Length - 3) = "sF"
        TextFields(TextFields.Length - 2) = mySpurSizingp.sF_ToothThicknessAtCriticalSection
        TextFields(TextFields.Length - 1) = mySpurSizingg.sF_ToothThicknessAtCriticalSection

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Helical Factor"
        TextFields(TextFields.Length - 3) = "Ch"
        TextFields(TextFields.Length - 2) = mySpurSizingp.Ch
        TextFields(TextFields.Length - 1) = mySpurSizingg.Ch

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Helix Angle Factor"
        TextFields(TextFields.Length - 3) = "Kpsi"
        TextFields(TextFields.Length - 2) = mySpurSizingp.Kpsi
        TextFields(TextFields.Length - 1) = mySpurSizingg.Kpsi

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Minimum Radius of Curvature"
        TextFields(TextFields.Length - 3) = "oF"
        TextFields(TextFields.Length - 2) = mySpurSizingp.oF_MinRadOfCurvature
        TextFields(TextFields.Length - 1) = mySpurSizingg.oF_MinRadOfCurvature

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Load Sharing Factor"
        TextFields(TextFields.Length - 3) = "mN"
        TextFields(TextFields.Length - 2) = mySpurSizingp.mN
        TextFields(TextFields.Length - 1) = mySpurSizingg.mN

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Helical Overlap Factor"
        TextFields(TextFields.Length - 3) = "CV"
        TextFields(TextFields.Length - 2) = mySpurSizingp.CV
        TextFields(TextFields.Length - 1) = mySpurSizingg.CV

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Axial Contact Ratio"
        TextFields(TextFields.Length - 3) = "mF"
        TextFields(TextFields.Length - 2) = mySpurSizingp.mF
        TextFields(TextFields.Length - 1) = mySpurSizingg.mF

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Stress Correction Factor"
        TextFields(TextFields.Length - 3) = "Kf"
        TextFields(TextFields.Length - 2) = mySpurSizingp.Kf_StressCorrectionFactor
        TextFields(TextFields.Length - 1) = mySpurSizingg.Kf_StressCorrectionFactor

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Bending Stress, PSI"
        TextFields(TextFields.Length - 3) = "st"
        ' The bending stress and allowable HP rows are rounded by Format. The service-factor row
        ' after them keeps the raw values.
        TextFields(TextFields.Length - 2) = Format(mySpurSizingp.dblst, "0.00")
        TextFields(TextFields.Length - 1) = Format(mySpurSizingg.dblst, "0.00")

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Allowable HP"
        TextFields(TextFields.Length - 3) = "Pat"
        TextFields(TextFields.Length - 2) = Format(mySpurSizingp.dblPatp, "0.000")
        TextFields(TextFields.Length - 1) = Format(mySpurSizingg.dblPatg, "0.000")

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Service Factor, Pat/Input HP"
        TextFields(TextFields.Length - 3) = ""
        TextFields(TextFields.Length - 2) = mySpurSizingp.ServiceFactor2001p
        TextFields(TextFields.Length - 1) = mySpurSizingg.ServiceFactor2001g

        'Adds a completely blank row
        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = ""
        TextFields(TextFields.Length - 3) = ""
        TextFields(TextFields.Length - 2) = ""
        TextFields(TextFields.Length - 1) = ""

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "PITTING RESISTANCE"
        TextFields(TextFields.Length - 3) = ""
        TextFields(TextFields.Length - 2) = ""
        TextFields(TextFields.Length - 1) = ""

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Poisson's Ratio"
        TextFields(TextFields.Length - 3) = "U"
        TextFields(TextFields.Length - 2) = objSpurPinion.Poissons_Ratio
        TextFields(TextFields.Length - 1) = objSpurGear.Poissons_Ratio

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Modulus of Elasticity PSI"
        TextFields(TextFields.Length - 3) = "E"
        ' The "#,##0.0" pattern inserts group commas. The CSV writer quotes every value field, so
        ' a value such as "30,000,000.0" stays one field.
        TextFields(TextFields.Length - 2) = Format(objSpurPinion.sngModulusOfElasticityPSI, "#,##0.0")
        TextFields(TextFields.Length - 1) = Format(objSpurGear.sngModulusOfElasticityPSI, "#,##0.0")

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Elastic Coefficient"
        TextFields(TextFields.Length - 3) = "Cp"
        ' These pitting rows use single form-level values, so each is written as a shared row.
        TextFields(TextFields.Length - 2) = StartCell & Format(dblCp, "0.00")
        TextFields(TextFields.Length - 1) = Format(dblCp, "0.00")

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Transmitted Tangential Load, LB"
        TextFields(TextFields.Length - 3) = "Wt"
        ' The transmitted load comes from the pinion's tooth load and is shown with one decimal.
        TextFields(TextFields.Length - 2) = StartCell & Format(mySpurSizingp.dblToothLoad, "0.0")
        TextFields(TextFields.Length - 1) = Format(mySpurSizingp.dblToothLoad, "0.0")

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Contact Load Factor PSI"
        TextFields(TextFields.Length - 3) = "K"
        TextFields(TextFields.Length - 2) = StartCell & Format(dblK, "0.00")
        TextFields(TextFields.Length - 1) = Format(dblK, "0.00")

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Gear Ratio Factor"
        TextFields(TextFields.Length - 3) = "CG"
        TextFields(TextFields.Length - 2) = StartCell & Format(dblCG, "0.00")
        TextFields(TextFields.Length - 1) = Format(dblCG, "0.00")

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Net Face Width of Narrowest Member"
        TextFields(TextFields.Length - 3) = "F"
        TextFields(TextFields.Length - 2) = StartCell & Format(dblF, "0.00")
        TextFields(TextFields.Length - 1) = Format(dblF, "0.00")

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Geometry Factor for Pitting Resistance"
        TextFields(TextFields.Length - 3) = "I"
        TextFields(TextFields.Length - 2) = StartCell & mySpurSizingp.I_GeometryFactorPitting
        TextFields(TextFields.Length - 1) = mySpurSizingp.I_GeometryFactorPitting

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Allowable Contact Load Factor PSI"
        TextFields(TextFields.Length - 3) = "Kac"
        TextFields(TextFields.Length - 2) = StartCell & Format(dblKac, "0.00")
        TextFields(TextFields.Length - 1) = Format(dblKac, "0.00")

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Contact Stress PSI Actual"
        TextFields(TextFields.Length - 3) = "cs"
        TextFields(TextFields.Length - 2) = StartCell & Format(dblsc, "0.00")
        TextFields(TextFields.Length - 1) = Format(dblsc, "0.00")

        ReDim Preserve TextFields(TextFields.Length + 3)
        TextFields(TextFields.Length - 4) = "Allowable Contact Stress, PSI"
        TextFields(TextFields.Length - 3) = "sac"
        ' The allowable contact stress comes from the gear object only and is shown once across
        ' both columns.
        TextFields(TextFields.Length - 2) = StartCell & Format(objSpurGear.dblSac, "#,##0.0")
        TextFields(TextFields.Length - 1) = Format(objSpurGear.dblSac, "#,##0.0")
        '*******************************************************************************************************************************************************
        '*******************************************************************************************************************************************************

        If FileType = DataFileType.Excel Then
            ' Length / 4 is the row count N. It is a whole Double because Length is always a
            ' multiple of 4, so CStr gives "N" with no decimal. Row 1 is left for headings, so
            ' the N data rows run from row 2 to row N + 1.
            DataRange = "a2:d" & CStr(TextFields.Length / 4 + 1) 'TextFields.Length / 4 = Converting to the record count
            ' Range also covers heading row 1 and is used for borders and AutoFit. DataRange
            ' starts at row 2 and receives the values.
            Range = "a1:d" & CStr(TextFields.Length / 4 + 1)

            ' A length below 5 means only the first row exists, so there is nothing to export. The
            ' culture is restored before leaving.
            If TextFields.Length < 5 Then
                System.Threading.Thread.CurrentThread.CurrentCulture = CulturalName
                Exit Sub
            End If

            'Try if Excel exists or create a new Workbook
            Dim Opt As Integer = MsgBox("Would you like to create a new Excel Workbook?" & Chr(13) & "Or select No to add a sheet to the existing workbook.", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question)
            ' Yes starts a new, visible Excel instance with a fresh workbook. If COM creation
            ' fails, the user is told and the method leaves after restoring the culture.
            If Opt = MsgBoxResult.Yes Then 'MsgBoxResult.Yes = CreateObject (Create New Workbook With Excel)
                'CreateObject Constructor
                Try
                    Excel = CreateObject("Excel.Application")
                    Excel.Visible = True
                    Excel.Workbooks.Add()
                Catch ex As Exception
                    MessageBox.Show("Excel is not available on this computer.", "DraviRixSE", MessageBoxButtons.OK)
                    System.Threading.Thread.CurrentThread.CurrentCulture = CulturalName
                    Exit Sub
                End Try

            ElseIf Opt = MsgBoxResult.No Then ' MsgBoxResult.No = GetObject (Use Current Workbook In Excel)
                'GetObject Constructor
                Try
                    ' GetObject with an empty path attaches to a running Excel and throws if none
                    ' is running. In that case the inner Try starts a new instance instead.
                    Excel = GetObject(, "Excel.Application")
                    Excel.Visible = True
                Catch ex As Exception
                    'The Excel application is not open
                    Try
                        'CreateObject Constructor
                        Excel = CreateObject("Excel.Application")
                        Excel.Visible = True
                    Catch ex2 As Exception
                        MessageBox.Show("Excel could not be started.", "DraviRixSE", MessageBoxButtons.OK)
                        System.Threading.Thread.CurrentThread.CurrentCulture = CulturalName
                        Exit Sub
                    End Try
                End Try
                ' The new sheet goes into the active workbook. A newly started Excel has no
                ' workbook, so Sheets.Add throws there and a workbook is added first.
                Try
                    Excel.Sheets.Add()
                Catch ex As Exception
                    Excel.Workbooks.Add()
                    Excel.Sheets.Add()
                End Try

            Else 'MsgBoxResult.Cancel = Cancel Excel Data File
                ' Cancel, or closing the box, which returns Cancel, writes nothing.
                System.Threading.Thread.CurrentThread.CurrentCulture = CulturalName
                Exit Sub
            End If

            Excel.Columns("A:B").ColumnWidth = 12
            ' The Borders calls below act on Selection, so the whole table, headings included, is
            ' selected first.
            Excel.Range(Range).Select()

            ' Excel is late bound as Object, so its enumeration names are not available. These
            ' locals hold Excel's values for the border, weight, colour and alignment constants
            ' used below.
            Dim xlContinuous As Short = 1
            Dim xlThick As Short = 4
            Dim xlEdgeLeft As Short = 7
            Dim xlEdgeTop As Short = 8
            Dim xlEdgeBottom As Short = 9
            Dim xlEdgeRight As Short = 10
            Dim xlInsideVertical As Short = 11
            Dim xlInsideHorizontal As Short = 12
            Dim xlAutomatic As Short = -4105
            Dim xlCenter As Short = -4108
            Dim xlMedium As Short = -4138

            ' The four outer edges of the selected table get thick automatic-colour lines.
            With Excel.Selection.Borders(xlEdgeLeft)
                .LineStyle = xlContinuous
                .Weight = xlThick
                .ColorIndex = xlAutomatic
            End With
            With Excel.Selection.Borders(xlEdgeTop)
                .LineStyle = xlContinuous
                .Weight = xlThick
                .ColorIndex = xlAutomatic
            End With
            With Excel.Selection.Borders(xlEdgeBottom)
                .LineStyle = xlContinuous
                .Weight = xlThick
                .ColorIndex = xlAutomatic
            End With
            With Excel.Selection.Borders(xlEdgeRight)
                .LineStyle = xlContinuous
                .Weight = xlThick
                .ColorIndex = xlAutomatic
            End With
            With Excel.Selection.Borders(xlEdgeLeft)
                .LineStyle = xlContinuous
                .Weight = xlThick
                .ColorIndex = xlAutomatic
            End With
            With Excel.Selection.Borders(xlEdgeTop)
                .LineStyle = xlContinuous
                .Weight = xlThick
                .ColorIndex = xlAutomatic
            End With
            With Excel.Selection.Borders(xlEdgeBottom)
                .LineStyle = xlContinuous
                .Weight = xlThick
                .ColorIndex = xlAutomatic
            End With
            With Excel.Selection.Borders(xlEdgeRight)
                .LineStyle = xlContinuous
                .Weight = xlThick
                .ColorIndex = xlAutomatic
            End With
            ' The inner vertical and horizontal grid lines get medium weight, which keeps them
            ' lighter than the outer frame.
            With Excel.Selection.Borders(xlInsideVertical)
                .LineStyle = xlContinuous
                .Weight = xlMedium
                .ColorIndex = xlAutomatic
            End With
            With Excel.Selection.Borders(xlInsideHorizontal)
                .LineStyle = xlContinuous
                .Weight = xlMedium
                .ColorIndex = xlAutomatic
            End With

            'Format the Top Line to Bold
            Excel.Range("A1:D1").Select()
            With Excel.Selection
                .Font.FontStyle = "Bold"
                .HorizontalAlignment = xlCenter
            End With

            ' The bounds are inclusive, so a table of N rows gives an (N+1) by 4 array. Each loop
            ' pass copies one row of four slots, for example K = 2 reads indices 8 to 11.
            Dim xlWorkSheet(TextFields.Length / 4, 3) As Object 'Set Array To Hold All Rows In Order Of Output
            ' The Double limit is converted to the Integer loop variable. With 3 rows, (12 - 5) /
            ' 4 = 1.75 becomes 2, so K runs from 0 to 2 and covers every row. The text and CSV
            ' loops use the same limit.
            For K = 0 To (TextFields.Length - 5) / 4
                xlWorkSheet(K, 0) = TextFields(K * 4 + 0)
                xlWorkSheet(K, 1) = TextFields(K * 4 + 1)
                xlWorkSheet(K, 2) = TextFields(K * 4 + 2)
                xlWorkSheet(K, 3) = TextFields(K * 4 + 3)
            Next K

            'Set The All Array Passing And Number Format
            Excel.Range(DataRange).Value = xlWorkSheet
            Excel.Selection.NumberFormat = "0.0000"

            ' The headings are written after the data so that the block assignment starting at row
            ' 2 leaves them alone.
            Excel.Range("A1").Value = "TERM"
            Excel.Range("B1").Value = "SYMBOL"
            Excel.Range("C1").Value = "PINION"
            Excel.Range("D1").Value = "GEAR"

            ' AutoFit runs over the full range, headings included, to size the columns. Selecting
            ' A1 afterwards leaves a single cell active.
            Excel.Range(Range).Select()
            Excel.Selection.Columns.AutoFit() 'AutoFit For Appropriate View
            Excel.Range("a1:a1").Select()
            Excel.Visible = True
            ' Only this reference is dropped. Excel stays open and visible for the user to keep or
            ' save the sheet.
            Excel = Nothing

            System.Threading.Thread.CurrentThread.CurrentCulture = CulturalName
            Exit Sub
            '******************************************************************************************************************************************************
            '******************************************************************************************************************************************************

        ElseIf FileType = DataFileType.Text Then 'Begin Text File Creation
            ' These are the starting widths for the term, symbol, pinion and gear columns; the
            ' loop below only widens them.
            ReDim TermColumnWidth(3)
            TermColumnWidth(0) = 6
            TermColumnWidth(1) = 5
            TermColumnWidth(2) = 4
            TermColumnWidth(3) = 4

            ' Each column grows to its longest entry. The Nothing checks keep ToString from being
            ' called on an unset slot.
            For K = 0 To (TextFields.Length - 5) / 4
                If TextFields(K * 4 + 0) IsNot Nothing Then
                    If TermColumnWidth(0) < TextFields(K * 4 + 0).ToString.Length Then
                        TermColumnWidth(0) = TextFields(K * 4 + 0).ToString.Length
                    End If
                End If
                If TextFields(K * 4 + 1) IsNot Nothing Then
                    If TermColumnWidth(1) < TextFields(K * 4 + 1).ToString.Length Then
                        TermColumnWidth(1) = TextFields(K * 4 + 1).ToString.Length
                    End If
                End If
                If TextFields(K * 4 + 2) IsNot Nothing Then
                    If TermColumnWidth(2) < TextFields(K * 4 + 2).ToString.Length Then
                        TermColumnWidth(2) = TextFields(K * 4 + 2).ToString.Length
                    End If
                End If
                If TextFields(K * 4 + 3) IsNot Nothing Then
                    If TermColumnWidth(3) < TextFields(K * 4 + 3).ToString.Length Then
                        TermColumnWidth(3) = TextFields(K * 4 + 3).ToString.Length
                    End If
                End If
            Next K

            'Pinion And Gear Columns Share One Width
            TermColumnWidth(2) = (TermColumnWidth(2) + TermColumnWidth(3) + 1) / 2
            TermColumnWidth(3) = TermColumnWidth(2)
            'Add A Symetrical Small Border
            TermColumnWidth(0) += 2
            TermColumnWidth(1) += 2
            TermColumnWidth(2) += 2
            TermColumnWidth(3) += 2

            ' The file goes in the user's Documents folder. A separator is added only when the
            ' path does not already end in one.
            strFile = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            If Not Strings.Right(strFile, 1) = "\" Then
                strFile = strFile & "\"
            End If
            strFile = strFile & FileName & ".txt"

            ' FreeFile returns an unused file number. Output mode creates the file or truncates an
            ' existing one.
            intFile = FreeFile()
            FileOpen(intFile, strFile, OpenMode.Output)

            'Print the Header Information And Create Command Line Table View Output For NoteBook
            PrintLine(intFile, "                        BENDING STRENGTH AND PITTING RESISTANCE")
            PrintLine(intFile)
            PrintLine(intFile, "Name: " & FileName)
            PrintLine(intFile, "Date: " & Date.Now.ToLongDateString)
            PrintLine(intFile, "Time: " & Date.Now.ToLongTimeString)
            PrintLine(intFile)
            TextLine = ""
            Underline = ""
            ' This count makes the ruled lines match the data rows in length. With widths 40, 8,
            ' 12 and 12 it gives 75 dashes, so "|" + dashes + "|" is 77 characters, the same as a
            ' row with five bars plus 72 characters of cells.
            LastPrintedLineIndex = TermColumnWidth(0) + TermColumnWidth(1) + TermColumnWidth(2) + TermColumnWidth(3) + 3 '3 = For The |'s Between The Columns

            For K = 1 To LastPrintedLineIndex
                Underline = Underline + "-"
            Next K

            PrintLine(intFile, "|" + Underline + "|")
            'Create A Line For The Register 1 Row
            Print(intFile, "|TERM" + Space(TermColumnWidth(0) - Len("TERM")))
            Print(intFile, "|SYMBOL" + Space(TermColumnWidth(1) - Len("SYMBOL")))
            Print(intFile, "|PINION" + Space(TermColumnWidth(2) - Len("PINION")))
            PrintLine(intFile, "|GEAR" + Space(TermColumnWidth(3) - Len("GEAR")) + "|")
            PrintLine(intFile, "|" + Underline + "|")

            ' Each table row is built cell by cell. Assigning an Object slot to TextLine turns
            ' numbers into text under the en-US culture set above.
            For K = 0 To (TextFields.Length - 5) / 4
                TextLine = TextFields(K * 4 + 0)
                Print(intFile, "|" + TextLine + Space(TermColumnWidth(0) - Len(TextLine)))
                TextLine = TextFields(K * 4 + 1)
                Print(intFile, "|" + TextLine + Space(TermColumnWidth(1) - Len(TextLine)))
                TextLine = TextFields(K * 4 + 2)
                ' A marked row drops the bar between the pinion and gear cells and centres one
                ' value across both.
                If Strings.Left(TextLine, 1) = "~" Then
                    'Starting Field is the ~, remove it
                    ShiftedVersion = Replace(Replace(TextLine, "~", ""), "_", " ")
                    ' The left padding is half the spare space, rounded half to even. With widths
                    ' of 10 and 10 and a 5-character value, 15 / 2 = 7.5 rounds to 8.
                    LeftPad = (TermColumnWidth(2) + TermColumnWidth(3) - ShiftedVersion.Length) / 2
                    Print(intFile, "|" + Space(LeftPad) + ShiftedVersion)
                    ' The trailing padding uses up the rest of both widths plus one for the
                    ' missing middle bar. In the example above, 20 - 8 - 5 + 1 = 8, so 8 + 5 + 8 =
                    ' 21 characters, the same as two cells and a bar.
                    PrintLine(intFile, Space(TermColumnWidth(2) + TermColumnWidth(3) - LeftPad - ShiftedVersion.Length + 1) + "|")
                Else
                    ' Underscores become spaces in the text file only. The padding uses the
                    ' original length, which the one-character swap does not change.
                    Print(intFile, "|" + Replace(TextLine, "_", " ") + Space(TermColumnWidth(2) - Len(TextLine)))
                    TextLine = TextFields(K * 4 + 3)
                    PrintLine(intFile, "|" + TextLine + Space(TermColumnWidth(3) - Len(TextLine)) + "|")
                End If
            Next K

            PrintLine(intFile, "|" + Underline + "|")
            ' The file is closed before Notepad is started so its contents have been written out
            ' when Notepad opens it.
            FileClose(intFile)

            ' The path is quoted so that spaces in the Documents path reach Notepad as one
            ' argument. If the launch fails, the error is ignored and the file is left in place.
            FilePath = "notepad.exe " & Chr(34) & strFile & Chr(34) 'Chr(34) = ", FilePath = "notepad.exe Fname"
            Try
                ShellCop = Shell(FilePath, AppWinStyle.NormalFocus)
            Catch ex As Exception
            End Try
            System.Threading.Thread.CurrentThread.CurrentCulture = CulturalName
            '******************************************************************************************************************************************************
            '******************************************************************************************************************************************************
        ElseIf FileType = DataFileType.CSV Then 'Begin CommaSeperatedVariable File Creation
            ' The CSV file goes in the same folder under the same name, with a .csv extension.
            strFile = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            If Not Strings.Right(strFile, 1) = "\" Then
                strFile = strFile & "\"
            End If
            strFile = strFile & FileName & ".csv"

            ' This branch uses file number 1 directly instead of asking FreeFile.
            FileOpen(1, strFile, OpenMode.Output)

            'Print the Header Information
            PrintLine(1, "BENDING STRENGTH AND PITTING RESISTANCE")
            ' The name, source path and timestamp lines come before the table, so the column
            ' heading row is not the file's first line.
            PrintLine(1, "Name: " & FileName)
            PrintLine(1, "Path: " & objSpurPinion.strPath)
            PrintLine(1, "Date: " & Date.Now.ToLongDateString)
            PrintLine(1, "Time: " & Date.Now.ToLongTimeString)
            PrintLine(1)
            TextLine = ""
            Dim Quote As String = Chr(34)

            'Create A Line For The Register 1 Row
            PrintLine(1, Quote & "TERM" & Quote & "," & Quote & "SYMBOL" & Quote & "," & Quote & "PINION" & Quote & "," & Quote & "GEAR" & Quote)

            ' The term and both values are quoted and the symbol is not. Quoting keeps grouped
            ' numbers such as "1,234.5" in one CSV field.
            For K = 0 To (TextFields.Length - 5) / 4
                TextLine = TextFields(K * 4 + 0)
                Print(1, Quote + TextLine + Quote + ",")
                TextLine = TextFields(K * 4 + 1)
                Print(1, TextLine + ",")
                TextLine = TextFields(K * 4 + 2)
                ' For a marked row, the marker is removed and the same value is written to both
                ' the pinion and gear columns. Unlike the text file, underscores are kept.
                If Strings.Left(TextLine, 1) = "~" Then
                    'Starting Field is the ~, remove it
                    TextLine = Replace(TextLine, "~", "")
                    Print(1, Quote + TextLine + Quote + ",")
                    PrintLine(1, Quote + TextLine + Quote)
                Else
                    Print(1, Quote + TextLine + Quote + ",")
                    TextLine = TextFields(K * 4 + 3)
                    PrintLine(1, Quote + TextLine + Quote)
                End If
            Next K

            FileClose(1)

            ' Notepad shows the CSV file the same way as the text export, and launch failures are
            ' ignored.
            FilePath = "notepad.exe " & Chr(34) & strFile & Chr(34) 'Chr(34) = ", FilePath = "notepad.exe Fname"
            Try
                ShellCop = Shell(FilePath, AppWinStyle.NormalFocus)
            Catch ex As Exception
            End Try
            System.Threading.Thread.CurrentThread.CurrentCulture = CulturalName
        Else
            ' Any other file type writes nothing; the culture is restored and the method returns.
            System.Threading.Thread.CurrentThread.CurrentCulture = CulturalName
            Exit Sub
        End If 'End Data File Creation
    End Sub 'END SUB CreateDataFile
End Class
End Namespace
