Imports gtStandards

Imports Microsoft.Win32

Imports System.Math
Imports System.Reflection
Imports System.Runtime.Serialization.Formatters.Soap

Imports hpps3dn.files
Imports INVENTOR_CREATIVE_LIC.files
Namespace Global.DraviRix

Partial Module CadRoutines

    ''' <summary>
    ''' Writes the design data of one component into the custom properties of objCadPart. The
    ''' runtime type of objComponent picks the branch, and each branch has its own fixed list of
    ''' property names. PreString goes in front of every name, so components written to the same
    ''' part with different prefixes get separate names. strPostString is used only in the
    ''' ProductType value of the worm set, ACME and cycloidal branches; the other branches ignore
    ''' it. Action goes to every SetCustomInfo call unchanged, and every call passes 0 as the fourth
    ''' argument.
    ''' </summary>
    Public Sub ProcessCustomProperty(ByVal objComponent As Object, ByVal objCadPart As Object, ByVal PreString As String, ByVal strPostString As String, ByVal Action As String)
        ' The flag is cleared on every call, before any property is written. This happens whatever
        ' the component type, including a type that matches no branch below.
        objDraviRix.blnCreatingModel = False
        ' The version is taken from the running assembly, so it names the build that made this
        ' call. When objComponent matches none of the types below, this is the only property
        ' written.
        SetCustomInfo(objCadPart, PreString + "DraviRix Version", "str", My.Application.Info.Version.ToString, 0, Action)

        ' The TypeOf tests run in this order, and only the first match writes its list. If one of
        ' these classes derives from another, moving a test changes which list such an object
        ' gets.
        If TypeOf objComponent Is Spur Then
            ' Assigning an Object to a typed variable is a narrowing conversion that compiles only
            ' with Option Strict Off. Every branch below does the same.
            Dim objGear As Spur = objComponent
            ' Spur and helical gears share this branch and this one ProductType value. Only the
            ' helix angle test further down separates them, by choosing pin or ball measurement
            ' names.
            SetCustomInfo(objCadPart, PreString + "ProductType", "str", "Spur/Helical", 0, Action)
            ' Gear_Standard is written through ToString. The text therefore depends on that
            ' member's type, and the value is not reformatted here.
            SetCustomInfo(objCadPart, PreString + "Gear Standard", "str", objGear.Gear_Standard.ToString, 0, Action)
            ' External_Internal_Rack is the Spur.ExternalInternalRack enum that is tested later in
            ' this branch. ToString on an enum writes the member name, such as External or
            ' Internal, not its number.
            SetCustomInfo(objCadPart, PreString + "Gear Type", "str", objGear.External_Internal_Rack.ToString, 0, Action)
            ' LengthUnits is passed without ToString in every branch that writes Units. Its text
            ' form therefore depends on the member's own type.
            SetCustomInfo(objCadPart, PreString + "Units", "str", objGear.LengthUnits, 0, Action)
            ' intNumberOfTeeth is passed without ToString here and in the bevel branch. The
            ' sprocket, gear belt, worm and spline branches call ToString on their tooth counts
            ' instead.
            SetCustomInfo(objCadPart, PreString + "Number of Teeth", "str", objGear.intNumberOfTeeth, 0, Action)
            ' Transverse and normal diametral pitch are written as two separate names. Each is
            ' read directly from its own Pitch_Diametral member, with no formatting pattern
            ' applied.
            SetCustomInfo(objCadPart, PreString + "Diametral Pitch", "str", objGear.Pitch_Diametral.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Normal Diametral Pitch", "str", objGear.Pitch_Diametral_Normal.ToString, 0, Action)
            ' The module is formatted from dblModule with the strDecimals pattern rather than
            ' taken from a property. With a pattern such as "0.000", a module of 2.5 is written as
            ' "2.500".
            SetCustomInfo(objCadPart, PreString + "Module", "str", Format(objGear.dblModule, objGear.strDecimals), 0, Action)
            ' Normal Module is read from Normal_Module through ToString. Unlike Module just above,
            ' it does not pass through strDecimals, so the two values may show different numbers
            ' of digits.
            SetCustomInfo(objCadPart, PreString + "Normal Module", "str", objGear.Normal_Module.ToString, 0, Action)
            ' Pressure angle and normal pressure angle follow the same transverse-then-normal
            ' pairing as the pitch and module values above.
            SetCustomInfo(objCadPart, PreString + "Pressure Angle", "str", objGear.Pressure_Angle.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Normal Pressure Angle", "str", objGear.Pressure_Angle_Normal.ToString, 0, Action)
            ' The five diameters are written from pitch through base, form, minor and major. Each
            ' is read from its own Diameter_ member through ToString.
            SetCustomInfo(objCadPart, PreString + "Pitch Diameter", "str", objGear.Diameter_Pitch.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Base Diameter", "str", objGear.Diameter_Base.ToString, 0, Action)
            ' Form Diameter reads Diameter_True_Involute_Form. Both spline branches write a member
            ' of the same name under the longer property name Diameter True Involute Form.
            SetCustomInfo(objCadPart, PreString + "Form Diameter", "str", objGear.Diameter_True_Involute_Form.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Minor Diameter", "str", objGear.Diameter_Minor.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Major Diameter", "str", objGear.Diameter_Major.ToString, 0, Action)
            ' Addendum, Dedendum and Whole Depth are written as three independent values. Nothing
            ' here checks that the depth equals the sum of the other two.
            SetCustomInfo(objCadPart, PreString + "Addendum", "str", objGear.Addendum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Dedendum", "str", objGear.Dedendum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Whole Depth", "str", objGear.Whole_Depth.ToString, 0, Action)
            ' Tooth thickness is written as a transverse and a normal value. The normal one is
            ' written again in the helical block below under a longer name.
            SetCustomInfo(objCadPart, PreString + "Tooth Thickness", "str", objGear.Tooth_Thickness.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Tooth Thickness Normal", "str", objGear.Tooth_Thickness_Normal.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Fillet Radius", "str", objGear.Fillet_Radius.ToString, 0, Action)
            ' Hob Protuberance is written for every spur-branch gear, whatever its manufacturing
            ' method.
            SetCustomInfo(objCadPart, PreString + "Hob Protuberance", "str", objGear.Hob_Protuberance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Circular Pitch", "str", objGear.Circular_Pitch.ToString, 0, Action)
            ' Backlash follows the same transverse and normal pairing as the thickness values
            ' above.
            SetCustomInfo(objCadPart, PreString + "Backlash", "str", objGear.Backlash.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Backlash Normal", "str", objGear.Backlash_Normal.ToString, 0, Action)
            ' The addendum modification is written both as an amount and as a coefficient. The
            ' bevel branch writes the coefficient under the same property name from a differently
            ' named member.
            SetCustomInfo(objCadPart, PreString + "Addendum Modification", "str", objGear.Addendum_Modification.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Addendum Modification Coefficient", "str", objGear.Addendum_Modification_Coefficient.ToString, 0, Action)
            ' Helix Angle, Helix Direction and Lead are written for every spur-branch gear,
            ' including unhelical ones. The helical-only block below writes the first two again
            ' under other names.
            SetCustomInfo(objCadPart, PreString + "Helix Angle", "str", objGear.Helix_Angle.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Helix Direction", "str", objGear.Helix_Direction.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Lead", "str", objGear.Lead.ToString, 0, Action)
            ' Topping Adjustment closes the geometry list. The quality and tolerance entries
            ' follow it.
            SetCustomInfo(objCadPart, PreString + "Topping Adjustment", "str", objGear.Topping_Adjustment.ToString, 0, Action)
            ' Only Full_Fillet_Radius gives "True"; every other manufacturing method gives
            ' "False". The value is written as "str" text, not with the "bln" tag the sprocket
            ' flags use.
            If objGear.Manufacturing_Method = Spur.ManufacturingMethod.Full_Fillet_Radius Then
                SetCustomInfo(objCadPart, PreString + "Full Fillet Radius", "str", "True", 0, Action)
            Else
                SetCustomInfo(objCadPart, PreString + "Full Fillet Radius", "str", "False", 0, Action)
            End If
            ' AGMA Quality Class is written through ToString. The bevel branch writes its own
            ' AGMA_Class under the same property name.
            SetCustomInfo(objCadPart, PreString + "AGMA Quality Class", "str", objGear.AGMA_Class.ToString, 0, Action)
            ' Code Tooth Thickness is read through ToString, like the geometry values before it.
            SetCustomInfo(objCadPart, PreString + "Code Tooth Thickness", "str", objGear.Code_Tooth_Thickness.ToString, 0, Action)
            ' From Radial Runout to Single Pitch Deviation Tolerance, the quality values are
            ' passed without ToString, unlike the dimension values above. Any conversion to text
            ' is left to SetCustomInfo.
            SetCustomInfo(objCadPart, PreString + "Radial Runout", "str", objGear.Radial_Runout, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Pitch Variation", "str", objGear.Pitch_Variation, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Profile", "str", objGear.Profile, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Tooth Alignment", "str", objGear.Tooth_Alignment, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Total Composite", "str", objGear.Total_Composite, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Tooth to Tooth Composite", "str", objGear.Tooth_to_Tooth_Composite, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Tolerance Tooth Thickness", "str", objGear.Tolerance_Tooth_Thickness, 0, Action)
            ' The cumulative pitch deviation tolerance is written next to the single pitch
            ' deviation tolerance at the end of this run, under a separate name.
            SetCustomInfo(objCadPart, PreString + "Cumulative Pitch Deviation Tolerance", "str", objGear.Cumulative_Pitch_Deviation_Tolerance, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Diameter Tolerance", "str", objGear.Diameter_Tolerance, 0, Action)
            ' Helix tolerances come as a form, slope and total triple. The profile tolerances just
            ' after them use the same three-part naming.
            SetCustomInfo(objCadPart, PreString + "Helix Form Tolerance", "str", objGear.Helix_Form_Tolerance, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Helix Slope Tolerance", "str", objGear.Helix_Slope_Tolerance, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Helix Tolerance Total", "str", objGear.Helix_Tolerance_Total, 0, Action)
            ' Profile Form, Slope and Total Tolerance mirror the helix triple above, and each
            ' reads its own member.
            SetCustomInfo(objCadPart, PreString + "Profile Form Tolerance", "str", objGear.Profile_Form_Tolerance, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Profile Slope Tolerance", "str", objGear.Profile_Slope_Tolerance, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Profile Tolerance Total", "str", objGear.Profile_Tolerance_Total, 0, Action)
            ' Single flank composite tolerance is written twice, once as the tooth-to-tooth value
            ' and once as the total. The suffixes T2T and Total tell them apart.
            SetCustomInfo(objCadPart, PreString + "Single Flank Composite Tolerance T2T", "str", objGear.Single_Flank_Composite_Tolerance_T2T, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Single Flank Composite Tolerance Total", "str", objGear.Single_Flank_Composite_Tolerance_Total, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Single Pitch Deviation Tolerance", "str", objGear.Single_Pitch_Deviation_Tolerance, 0, Action)
            ' This name and the three after it are written again near the end of this branch. The
            ' later Gear Tooth Quality call reads Gear_Tooth_Quality, not intDINGearToothQuality,
            ' so the order of the calls decides which value SetCustomInfo receives last.
            SetCustomInfo(objCadPart, PreString + "Gear Tooth Quality", "str", objGear.intDINGearToothQuality.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Series Allowance", "str", objGear.Series_Allowance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Series Tolerance", "str", objGear.Series_Tolerance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Tooth Thickness Tolerance", "str", objGear.Tooth_Thickness_Tolerance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Upper Tooth Thickness Allowance", "str", objGear.Upper_Tooth_Thickness_Allowance.ToString, 0, Action)

            ' The angle is rounded to 4 decimals before the zero test, so only values below
            ' 0.00005 in size count as unhelical. For example, 0.00004 rounds to 0 and gives pin
            ' names, while 0.0001 gives ball names.
            If Math.Round(objGear.dblHelicalAngle, 4) = 0 Then
                ' A value that is neither External nor Internal, such as a rack, gets no over or
                ' between measurement here. It still gets the pin diameter below.
                If objGear.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                    ' Min reads Measurement_Over_Under_Pin_Minimum and Max reads
                    ' Measurement_Over_Under_Pin. The internal case and both ball cases read the
                    ' same two members; only the property names change.
                    SetCustomInfo(objCadPart, PreString + "Measurement Over Pins - Min", "str", objGear.Measurement_Over_Under_Pin_Minimum.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString + "Measurement Over Pins - Max", "str", objGear.Measurement_Over_Under_Pin.ToString, 0, Action)
                ElseIf objGear.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                    SetCustomInfo(objCadPart, PreString + "Measurement Between Pins - Min", "str", objGear.Measurement_Over_Under_Pin_Minimum.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString + "Measurement Between Pins - Max", "str", objGear.Measurement_Over_Under_Pin.ToString, 0, Action)
                End If
                ' This is written in every unhelical case, whichever gear type it is.
                SetCustomInfo(objCadPart, PreString + "Pin Diameter", "str", objGear.Pin_Diameter.ToString, 0, Action)
            Else
                ' The same External and Internal test as in the pin case chooses Over or Between
                ' ball names. A helical rack again gets no ball measurement, only the Ball
                ' Diameter below.
                If objGear.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                    SetCustomInfo(objCadPart, PreString + "Measurement Over Balls - Min", "str", objGear.Measurement_Over_Under_Pin_Minimum.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString + "Measurement Over Balls - Max", "str", objGear.Measurement_Over_Under_Pin.ToString, 0, Action)
                ElseIf objGear.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                    SetCustomInfo(objCadPart, PreString + "Measurement Between Balls - Min", "str", objGear.Measurement_Over_Under_Pin_Minimum.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString + "Measurement Between Balls - Max", "str", objGear.Measurement_Over_Under_Pin.ToString, 0, Action)
                End If
                ' Balls report the same Pin_Diameter member as pins; only the name differs.
                SetCustomInfo(objCadPart, PreString + "Ball Diameter", "str", objGear.Pin_Diameter.ToString, 0, Action)
                ' These helical-only entries repeat values already written above under other
                ' names: helix angle, helix direction, pitch and base diameter, and normal tooth
                ' thickness. Tooth Thickness repeats both the name and the value used earlier.
                SetCustomInfo(objCadPart, PreString + "Tooth Thickness", "str", objGear.Tooth_Thickness.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Helical Angle - Ref", "str", objGear.Helix_Angle.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Hand of Helix", "str", objGear.Helix_Direction.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Pitch Diameter - Ref", "str", objGear.Diameter_Pitch.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Base Diameter - Ref", "str", objGear.Diameter_Base.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Actl Circ Tooth THK - Norm at Pitch Dia", "str", objGear.Tooth_Thickness_Normal.ToString, 0, Action)

            End If
            ' The span and chordal values are written for every spur-branch gear, helical or not,
            ' external, internal or rack.
            SetCustomInfo(objCadPart, PreString + "Span Measurement", "str", objGear.Span_Measurement.ToString, 0, Action)
            ' Span Measurement Minimum pairs with the Span Measurement above it. Both are written
            ' through ToString whatever the gear type.
            SetCustomInfo(objCadPart, PreString + "Span Measurement Minimum", "str", objGear.Span_Measurement_Minimum.ToString, 0, Action)
            ' The number of teeth to gage over is read through ToString. It is written under a
            ' name that repeats the whole member name.
            SetCustomInfo(objCadPart, PreString + "Span Measurement Teeth to Gage Over", "str", objGear.Span_Measurement_Teeth_to_Gage_Over.ToString, 0, Action)
            ' The three chordal values (height, reference circle and thickness) each come from
            ' their own Chordal_Tooth_ member.
            SetCustomInfo(objCadPart, PreString + "Chordal Tooth Height", "str", objGear.Chordal_Tooth_Height.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Chordal Tooth Reference Circle", "str", objGear.Chordal_Tooth_Reference_Circle.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Chordal Tooth Thickness", "str", objGear.Chordal_Tooth_Thickness.ToString, 0, Action)
            ' The master gear pitch diameter and the two test radii are passed without ToString,
            ' unlike the span and chordal values just above.
            SetCustomInfo(objCadPart, PreString + "Test Master Gear Pitch Diameter", "str", objGear.Test_Master_Gear_Pitch_Diameter, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Test Radius Max Tooth Thickness", "str", objGear.Test_Radius_Max, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Test Radius Min Tooth Thickness", "str", objGear.Test_Radius_Min, 0, Action)
            ' strInternalID is passed as it is. Every branch except the ACME one writes an
            ' InternalID property.
            SetCustomInfo(objCadPart, PreString + "InternalID", "str", objGear.strInternalID, 0, Action)
            ' "Yeild" is spelled this way in the Spur, Bevel and WormGearSet branches. Keep the
            ' name string the same in all three so the property matches across product types.
            SetCustomInfo(objCadPart, PreString + "Compressive Yeild Strength PSI", "str", objGear.Compressive_Yield_Strength_PSI, 0, Action)
            ' Material is the only material entry written through ToString. The six strength,
            ' modulus, ratio and rate values around it are passed as they are, and the bevel and
            ' worm branches repeat this pattern.
            SetCustomInfo(objCadPart, PreString + "Material", "str", objGear.Material.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Modulus of Elasticity PSI", "str", objGear.Modulus_of_Elasticity_PSI, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Poissons Ratio", "str", objGear.Poissons_Ratio, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Safe Bending Strength PSI", "str", objGear.Safe_Bending_Strength_PSI, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Shrinkage Rate", "str", objGear.Shrinkage_Rate, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Tensile Strength Ultimate PSI", "str", objGear.Tensile_Strength_Ultimate_PSI, 0, Action)
            ' The APL and BPL groups each write Amount, Diameter, Length and Type, which makes
            ' eight names in all. Every one of them is read through ToString, and the two groups
            ' are written APL first.
            SetCustomInfo(objCadPart, PreString + "Modification Profile APL Amount", "str", objGear.Modification_Profile_APL_Amount.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Modification Profile APL Diameter", "str", objGear.Modification_Profile_APL_Diameter.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Modification Profile APL Length", "str", objGear.Modification_Profile_APL_Length.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Modification Profile APL Type", "str", objGear.Modification_Profile_APL_Type.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Modification Profile BPL Amount", "str", objGear.Modification_Profile_BPL_Amount.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Modification Profile BPL Diameter", "str", objGear.Modification_Profile_BPL_Diameter.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Modification Profile BPL Length", "str", objGear.Modification_Profile_BPL_Length.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Modification Profile BPL Type", "str", objGear.Modification_Profile_BPL_Type.ToString, 0, Action)
            ' The second Gear Tooth Quality write reads Gear_Tooth_Quality. The three names after
            ' it repeat both the name and the member of the earlier calls.
            SetCustomInfo(objCadPart, PreString + "Gear Tooth Quality", "str", objGear.Gear_Tooth_Quality.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Series Allowance", "str", objGear.Series_Allowance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Series Tolerance", "str", objGear.Series_Tolerance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Tooth Thickness Tolerance", "str", objGear.Tooth_Thickness_Tolerance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Upper Tooth Thickness Allowance", "str", objGear.Upper_Tooth_Thickness_Allowance.ToString, 0, Action)


        ElseIf TypeOf objComponent Is Bevel Then
            ' The bevel list has no normal or helical variants and no span, chordal or over-pin
            ' measurements. It also has no tolerance entries apart from the AGMA class.
            Dim objGear As Bevel = objComponent
            ' Each branch writes a fixed ProductType string. That string is the only property
            ' value that tells the branches apart.
            SetCustomInfo(objCadPart, PreString + "ProductType", "str", "Bevel", 0, Action)
            ' The bevel branch writes Manufacturing_Method itself through ToString. The spur
            ' branch reduces its own manufacturing method to a True or False Full Fillet Radius
            ' value instead.
            SetCustomInfo(objCadPart, PreString + "Bevel Type", "str", objGear.Bevel_Type.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Manufacturing Method", "str", objGear.Manufacturing_Method.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Units", "str", objGear.LengthUnits, 0, Action)
            ' The bevel tooth count is passed without ToString, as in the spur branch.
            SetCustomInfo(objCadPart, PreString + "Number of Teeth", "str", objGear.intNumberOfTeeth, 0, Action)
            ' Diametral pitch and module are both written whatever the units.
            SetCustomInfo(objCadPart, PreString + "Diametral Pitch", "str", objGear.Diametral_Pitch.ToString, 0, Action)
            ' The Module name is filled from the member Modular here, in the worm branch and in
            ' both spline branches. Only the spur branch formats a dblModule value with
            ' strDecimals.
            SetCustomInfo(objCadPart, PreString + "Module", "str", objGear.Modular.ToString, 0, Action)
            ' Only one pressure angle is written for a bevel. This branch has no normal pressure
            ' angle name.
            SetCustomInfo(objCadPart, PreString + "Pressure Angle", "str", objGear.Pressure_Angle.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Pitch Diameter", "str", objGear.Diameter_Pitch.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Addendum", "str", objGear.Addendum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Dedendum", "str", objGear.Dedendum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Whole Depth", "str", objGear.Whole_Depth.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Tooth Thickness", "str", objGear.Tooth_Thickness.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Fillet Radius", "str", objGear.Fillet_Radius.ToString, 0, Action)
            ' Circular Pitch and Backlash are single values here, with no normal counterparts.
            SetCustomInfo(objCadPart, PreString + "Circular Pitch", "str", objGear.Circular_Pitch.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Backlash", "str", objGear.Backlash.ToString, 0, Action)
            ' This name has no spaces, unlike the rest of the list.
            SetCustomInfo(objCadPart, PreString + "CrowntoBack", "str", objGear.Crown_To_Back.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Addendum Modification", "str", objGear.Addendum_Modification.ToString, 0, Action)
            ' The property name matches the one in the spur branch, although the member here is
            ' named Coefficient_Addendum_Modification.
            SetCustomInfo(objCadPart, PreString + "Addendum Modification Coefficient", "str", objGear.Coefficient_Addendum_Modification.ToString, 0, Action)
            ' This branch writes no Helix Angle name. Spiral Angle is the only angle of that kind
            ' in the bevel list.
            SetCustomInfo(objCadPart, PreString + "Spiral Angle", "str", objGear.Spiral_Angle.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "K Factor", "str", objGear.K_Factor.ToString, 0, Action)
            ' Face and root angles are read from Angle_Face and Angle_Root. The matching pitch
            ' angle, Angle_Pitch, is written later, after the lead crowning group.
            SetCustomInfo(objCadPart, PreString + "Face Angle", "str", objGear.Angle_Face.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Root Angle", "str", objGear.Angle_Root.ToString, 0, Action)
            ' In a bevel pair the shaft angle equals the sum of the two pitch angles. For example,
            ' pitch angles of 30° and 60° give a 90° shaft angle.
            SetCustomInfo(objCadPart, PreString + "Shaft Angle", "str", objGear.Angles_Sum_of_Pitch, 0, Action)
            ' Shaft Angle and Web Thickness are passed without ToString, unlike the angle values
            ' just above them.
            SetCustomInfo(objCadPart, PreString + "Web Thickness", "str", objGear.Web_Thickness, 0, Action)
            ' AGMA Quality Class uses the same property name as in the spur branch.
            SetCustomInfo(objCadPart, PreString + "AGMA Quality Class", "str", objGear.AGMA_Class.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "InternalID", "str", objGear.strInternalID, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Compressive Yeild Strength PSI", "str", objGear.Compressive_Yield_Strength_PSI, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Material", "str", objGear.Material.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Modulus of Elasticity PSI", "str", objGear.Modulus_of_Elasticity_PSI, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Poissons Ratio", "str", objGear.Poissons_Ratio, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Safe Bending Strength PSI", "str", objGear.Safe_Bending_Strength_PSI, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Shrinkage Rate", "str", objGear.Shrinkage_Rate, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Tensile Strength Ultimate PSI", "str", objGear.Tensile_Strength_Ultimate_PSI, 0, Action)
            ' Lead Crowning Type, Drop and Radius are written in that order. The worm branch
            ' writes its crowning value under the different name Crowning Drop.
            SetCustomInfo(objCadPart, PreString + "Lead Crowning Type", "str", objGear.Lead_Crowning_Type.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Lead Crowning Drop", "str", objGear.Lead_Crowning_Drop.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Lead Crowning Radius", "str", objGear.Lead_Crowning_Radius.ToString, 0, Action)
            ' Pitch Angle is written after the crowning group rather than next to Face Angle and
            ' Root Angle. Its place in the property list therefore differs from theirs.
            SetCustomInfo(objCadPart, PreString + "Pitch Angle", "str", objGear.Angle_Pitch.ToString, 0, Action)
            ' Mounting Distance, Pitch Apex to Crown and Outer Cone Distance close the bevel list.
            ' All three are written through ToString.
            SetCustomInfo(objCadPart, PreString + "Mounting Distance", "str", objGear.Mounting_Distance.ToString, 0, Action)
            ' The name says apex to crown, while the member is Crown_To_Apex; both name the same
            ' distance.
            SetCustomInfo(objCadPart, PreString + "Pitch Apex to Crown", "str", objGear.Crown_To_Apex.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Outer Cone Distance", "str", objGear.Outer_Cone_Distance.ToString, 0, Action)
        ElseIf TypeOf objComponent Is Sprocket Then
            ' The sprocket list has no material, tolerance or quality entries. It ends with
            ' InternalID.
            Dim objGear As Sprocket = objComponent
            SetCustomInfo(objCadPart, PreString + "ProductType", "str", "Sprocket", 0, Action)
            SetCustomInfo(objCadPart, PreString + "Units", "str", objGear.LengthUnits, 0, Action)
            ' The member is spelled intNumberofTeeth. Visual Basic names are not case-sensitive,
            ' so this casing reaches a member named intNumberOfTeeth in the same way.
            SetCustomInfo(objCadPart, PreString + "Number of Teeth", "str", objGear.intNumberofTeeth.ToString, 0, Action)
            ' Chain_Pitch is passed without ToString, while the values around it are written
            ' through ToString.
            SetCustomInfo(objCadPart, PreString + "Chain Pitch", "str", objGear.Chain_Pitch, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Pitch Diameter", "str", objGear.Diameter_Pitch.ToString, 0, Action)
            ' Chain Number here and Series below are written as two separate names, from
            ' Chain_Number and Chain_Series.
            SetCustomInfo(objCadPart, PreString + "Chain Number", "str", objGear.Chain_Number.ToString, 0, Action)
            ' The property name is Diameter Roller, in the reverse word order of the member
            ' Roller_Diameter.
            SetCustomInfo(objCadPart, PreString + "Diameter Roller", "str", objGear.Roller_Diameter.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Sprocket Width", "str", objGear.Sprocket_Width.ToString, 0, Action)
            ' This flag and the next are tagged "bln", not "str".
            SetCustomInfo(objCadPart, PreString + "Pointed Tooth", "bln", objGear.Pointed_Tooth.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Double Pitch Single Duty", "bln", objGear.Double_Pitch_Single_Duty.ToString, 0, Action)
            ' The strand count is written through ToString, as the tooth count above is.
            SetCustomInfo(objCadPart, PreString + "Number of Strands", "str", objGear.intNumberOfStrands.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Series", "str", objGear.Chain_Series.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "InternalID", "str", objGear.strInternalID, 0, Action)

        ElseIf TypeOf objComponent Is BeltPulley Then
            ' This pulley is described by its groove count and belt section. Unlike the gear belt
            ' branch, it writes no tooth count.
            Dim objGear As BeltPulley = objComponent
            ' "Belt Pulley" here and "Gear Belt Pulley" in the next branch keep the two pulley
            ' kinds apart in ProductType.
            SetCustomInfo(objCadPart, PreString + "ProductType", "str", "Belt Pulley", 0, Action)
            SetCustomInfo(objCadPart, PreString + "Units", "str", objGear.LengthUnits, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Pitch Diameter", "str", objGear.Diameter_Pitch.ToString, 0, Action)
            ' Pulley OD and Pitch Diameter are written as two separate diameters, both through
            ' ToString.
            SetCustomInfo(objCadPart, PreString + "Pulley OD", "str", objGear.Pulley_OD.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Number of Grooves", "str", objGear.intNumberOfGrooves.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Belt Section", "str", objGear.Belt_Section.ToString, 0, Action)
            ' Deep Groove is the only bln entry in this branch. If Deep_Groove is a Boolean,
            ' ToString writes "True" or "False".
            SetCustomInfo(objCadPart, PreString + "Deep Groove", "bln", objGear.Deep_Groove.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "InternalID", "str", objGear.strInternalID, 0, Action)
        ElseIf TypeOf objComponent Is GearBelt Then
            ' The gear belt list writes units, belt pitch and width, tooth count, pitch diameter
            ' and InternalID, and nothing else.
            Dim objGear As GearBelt = objComponent
            SetCustomInfo(objCadPart, PreString + "ProductType", "str", "Gear Belt Pulley", 0, Action)
            SetCustomInfo(objCadPart, PreString + "Units", "str", objGear.LengthUnits, 0, Action)
            ' Belt_Pitch and Belt_Width are passed without ToString. The tooth count and pitch
            ' diameter after them use ToString.
            SetCustomInfo(objCadPart, PreString + "Belt Pitch", "str", objGear.Belt_Pitch, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Belt Width", "str", objGear.Belt_Width, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Number of Teeth", "str", objGear.intNumberOfTeeth.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Pitch Diameter", "str", objGear.Diameter_Pitch.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "InternalID", "str", objGear.strInternalID, 0, Action)

        ElseIf TypeOf objComponent Is WormGearSet Then
            ' The worm set writes the gear and the worm under one PreString. The suffixes Gear,
            ' Worm and Wheel in the names tell the two halves apart.
            Dim objGear As WormGearSet = objComponent
            ' strPostString is appended directly to the value. With a post string of "-Gear", the
            ' value becomes "WormGearSet-Gear".
            SetCustomInfo(objCadPart, PreString + "ProductType", "str", "WormGearSet" + strPostString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Units", "str", objGear.LengthUnits, 0, Action)
            ' The worm set writes both the wheel tooth count and the worm thread count as two
            ' separate names.
            SetCustomInfo(objCadPart, PreString + "Number of Teeth", "str", objGear.intNumberOfTeeth.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Number of Threads", "str", objGear.intThreads.ToString, 0, Action)
            ' Both diametral pitch values are passed without ToString, while the module values
            ' that follow use ToString.
            SetCustomInfo(objCadPart, PreString + "Diametral Pitch", "str", objGear.Diametral_Pitch, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Diametral Pitch Normal", "str", objGear.Diametral_Pitch_Normal, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Module", "str", objGear.Modular.ToString, 0, Action)
            ' The worm names put Normal last: Diametral Pitch Normal, Module Normal and Pressure
            ' Angle Normal. The spur branch puts it first, so the same quantity has a different
            ' property name depending on the product type.
            SetCustomInfo(objCadPart, PreString + "Module Normal", "str", objGear.Module_Normal.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Pressure Angle", "str", objGear.Pressure_Angle.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Pressure Angle Normal", "str", objGear.Pressure_Angle_Normal.ToString, 0, Action)
            ' The gear and the worm each get their own pitch diameter, read from
            ' Diameter_Pitch_Gear and Diameter_Pitch_Worm.
            SetCustomInfo(objCadPart, PreString + "Pitch Diameter Gear", "str", objGear.Diameter_Pitch_Gear.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Pitch Diameter Worm", "str", objGear.Diameter_Pitch_Worm.ToString, 0, Action)
            ' Lead is written for both members, followed by the worm lead angle. All three are
            ' written again further down.
            SetCustomInfo(objCadPart, PreString + "Lead Gear", "str", objGear.Lead_Gear.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Lead Worm", "str", objGear.Lead_Worm.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Lead Worm Angle", "str", objGear.Lead_Worm_Angle.ToString, 0, Action)
            ' Addendum and dedendum are written separately for the gear and the worm. Whole Depth
            ' is then written once for the set.
            SetCustomInfo(objCadPart, PreString + "Addendum Gear", "str", objGear.Addendum_Gear.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Dedendum Gear", "str", objGear.Dedendum_Gear.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Addendum Worm", "str", objGear.Addendum_Worm.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Dedendum Worm", "str", objGear.Dedendum_Worm.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Whole Depth", "str", objGear.Whole_Depth.ToString, 0, Action)
            ' The addendum modification names use Wheel, not Gear, for the gear half. Each of them
            ' is paired with a coefficient name, as for the worm.
            SetCustomInfo(objCadPart, PreString + "Addendum Modification Wheel", "str", objGear.Addendum_Modification_Wheel.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Addendum Modification Coefficient Wheel", "str", objGear.Addendum_Modification_Coefficient_Wheel.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Addendum Modification Worm", "str", objGear.Addendum_Modification_Worm.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Addendum Modification Coefficient Worm", "str", objGear.Addendum_Modification_Coefficient_Worm.ToString, 0, Action)
            ' Fillet Radius and Direction Gear are single values for the whole set.
            SetCustomInfo(objCadPart, PreString + "Fillet Radius", "str", objGear.Fillet_Radius.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Direction Gear", "str", objGear.Direction_Gear.ToString, 0, Action)
            ' These three entries write the lead values a second time. Worm Gear Lead and Worm
            ' Lead Angle are new names, while Lead Worm repeats an earlier name with the same
            ' value.
            SetCustomInfo(objCadPart, PreString + "Worm Gear Lead", "str", objGear.Lead_Gear.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Lead Worm", "str", objGear.Lead_Worm.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Worm Lead Angle", "str", objGear.Lead_Worm_Angle.ToString, 0, Action)
            ' The worm outside diameter is formatted from dblWormOD with strDecimals, not taken
            ' from a property.
            SetCustomInfo(objCadPart, PreString + "Worm Outside Diameter", "str", Format(objGear.dblWormOD, objGear.strDecimals), 0, Action)
            ' Length Worm and Face Width Gear give the axial size of each half. Face Width Gear
            ' reads Face_Width, which has no Gear suffix in the member name.
            SetCustomInfo(objCadPart, PreString + "Length Worm", "str", objGear.Length_Worm.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Face Width Gear", "str", objGear.Face_Width.ToString, 0, Action)
            ' Gear Outside Diameter is read through ToString from a property. The worm outside
            ' diameter above is formatted with strDecimals instead.
            SetCustomInfo(objCadPart, PreString + "Gear Outside Diameter", "str", objGear.Gear_Outside_Diameter.ToString, 0, Action)
            ' Contact Ratio and Center Distance are values of the pair as a whole, so they have no
            ' Gear or Worm suffix.
            SetCustomInfo(objCadPart, PreString + "Contact Ratio", "str", objGear.Contact_Ratio.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Center Distance", "str", objGear.Center_Distance.ToString, 0, Action)
            ' Backlash and tooth thickness are each written as a gear and a worm pair.
            SetCustomInfo(objCadPart, PreString + "Backlash Gear", "str", objGear.Backlash_Gear.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Backlash Worm", "str", objGear.Backlash_Worm.ToString, 0, Action)
            ' Crowning Drop is written once for the set, under a shorter name than the bevel Lead
            ' Crowning Drop.
            SetCustomInfo(objCadPart, PreString + "Crowning Drop", "str", objGear.Crowning_Drop.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Tooth Thickness Gear", "str", objGear.Tooth_Thickness_Gear.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Tooth Thickness Worm", "str", objGear.Tooth_Thickness_Worm.ToString, 0, Action)
            ' InternalID comes just before the material group, as in the spur and bevel branches.
            SetCustomInfo(objCadPart, PreString + "InternalID", "str", objGear.strInternalID, 0, Action)
            ' The worm material group uses the same seven names as the spur and bevel branches,
            ' including the spelling Yeild.
            SetCustomInfo(objCadPart, PreString + "Compressive Yeild Strength PSI", "str", objGear.Compressive_Yield_Strength_PSI, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Material", "str", objGear.Material.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Modulus of Elasticity PSI", "str", objGear.Modulus_of_Elasticity_PSI, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Poissons Ratio", "str", objGear.Poissons_Ratio, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Safe Bending Strength PSI", "str", objGear.Safe_Bending_Strength_PSI, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Shrinkage Rate", "str", objGear.Shrinkage_Rate, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Tensile Strength Ultimate PSI", "str", objGear.Tensile_Strength_Ultimate_PSI, 0, Action)


        ElseIf TypeOf objComponent Is SplineExternal Then
            ' The external and internal spline lists share most of their names. The external list
            ' writes tooth thickness and over-pin values where the internal list writes space
            ' widths and between-pin values.
            Dim objGear As SplineExternal = objComponent
            SetCustomInfo(objCadPart, PreString + "ProductType", "str", "SplineExternal", 0, Action)
            SetCustomInfo(objCadPart, PreString + "Units", "str", objGear.LengthUnits, 0, Action)
            ' Standard and Root and Fit are written through ToString and come before every
            ' dimension.
            SetCustomInfo(objCadPart, PreString + "Standard", "str", objGear.Standard.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Root and Fit", "str", objGear.Root_and_Fit.ToString, 0, Action)

            ' Diametral Pitch reads Pitch_Diametral through ToString. The Spline Pitch entry below
            ' reads the different members dblDiametralPitch and dblStubPitch.
            SetCustomInfo(objCadPart, PreString + "Diametral Pitch", "str", objGear.Pitch_Diametral.ToString, 0, Action)
            ' Pitch_Diametral_Stub is passed without ToString here. The internal branch calls
            ' ToString on the member of the same name.
            SetCustomInfo(objCadPart, PreString + "Diametral Pitch Stub", "str", objGear.Pitch_Diametral_Stub, 0, Action)
            ' Pitch Circular is written under that word order, unlike the spur branch's Circular
            ' Pitch.
            SetCustomInfo(objCadPart, PreString + "Pitch Circular", "str", objGear.Pitch_Circular.ToString, 0, Action)
            ' The spline pitch is written as "diametral/stub". Each part is formatted with
            ' strDecimals and then passed through CDbl, which drops trailing zeros. For example,
            ' 12.5 with "0.00" becomes "12.50", then 12.5, so 12.5 and 25 give "12.5/25". CDbl
            ' reads the decimal separator of the current culture.
            SetCustomInfo(objCadPart, PreString + "Spline Pitch", "str", CDbl(Format(objGear.dblDiametralPitch, objGear.strDecimals)).ToString + "/" + CDbl(Format(objGear.dblStubPitch, objGear.strDecimals)).ToString, 0, Action)
            ' The spline Module comes from Modular through ToString, with no formatting pattern
            ' applied.
            SetCustomInfo(objCadPart, PreString + "Module", "str", objGear.Modular.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Number of Teeth", "str", objGear.intNumberOfTeeth.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Pressure Angle", "str", objGear.Pressure_Angle.ToString, 0, Action)

            ' These diameters are passed without ToString here, while the internal spline branch
            ' calls ToString on the same names.
            SetCustomInfo(objCadPart, PreString + "Pitch Diameter", "str", objGear.Diameter_Pitch, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Base Diameter", "str", objGear.Diameter_Base, 0, Action)
            ' Unlike the diameters around it, the true involute form diameter is written through
            ' ToString.
            SetCustomInfo(objCadPart, PreString + "Diameter True Involute Form", "str", objGear.Diameter_True_Involute_Form.ToString, 0, Action)
            ' The four major and minor limit diameters are passed without ToString. The internal
            ' branch writes the same four names through ToString.
            SetCustomInfo(objCadPart, PreString + "Diameter Major Maximum", "str", objGear.Diameter_Major_Maximum, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Diameter Major Minimum", "str", objGear.Diameter_Major_Minimum, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Diameter Minor Maximum", "str", objGear.Diameter_Minor_Maximum, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Diameter Minor Minimum", "str", objGear.Diameter_Minor_Minimum, 0, Action)
            ' Five tooth thickness values are written: actual minimum and maximum, effective
            ' minimum and maximum, and basic.
            SetCustomInfo(objCadPart, PreString + "Tooth Thickness Actual Minimum", "str", objGear.Tooth_Thickness_Actual_Minimum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Tooth Thickness Actual Maximum", "str", objGear.Tooth_Thickness_Actual_Maximum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Tooth Thickness Effective Minimum", "str", objGear.Tooth_Thickness_Effective_Minimum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Tooth Thickness Effective Maximum", "str", objGear.Tooth_Thickness_Effective_Maximum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Tooth Thickness Basic", "str", objGear.Tooth_Thickness_Basic.ToString, 0, Action)
            ' Pin Diameter comes before the over-pin measurements and is read through ToString.
            SetCustomInfo(objCadPart, PreString + "Pin Diameter", "str", objGear.Pin_Diameter.ToString, 0, Action)
            ' The over-pin values are written as Act Max, Act Min and Eff Max. This branch writes
            ' no Eff Min name.
            SetCustomInfo(objCadPart, PreString + "Measurement Over Pins Act Max", "str", objGear.Measurement_Over_Pins_Act_Max.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Measurement Over Pins Act Min", "str", objGear.Measurement_Over_Pins_Act_Min.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Measurement Over Pins Eff Max", "str", objGear.Measurement_Over_Pins_Eff_Max.ToString, 0, Action)
            ' The chordal measurement and its teeth to gage over count use the same name pattern
            ' as the spur span values.
            SetCustomInfo(objCadPart, PreString + "Chordal Measurement", "str", objGear.Chordal_Measurement.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Chordal Measurement Teeth to Gage Over", "str", objGear.Chordal_Measurement_Teeth_to_Gage_Over.ToString, 0, Action)
            ' The property name adds Minimum, while the member read is the same Fillet_Radius that
            ' the spur, bevel and worm branches write as Fillet Radius.
            SetCustomInfo(objCadPart, PreString + "Fillet Radius Minimum", "str", objGear.Fillet_Radius.ToString, 0, Action)

            ' Tolerance Class and Spline Fit Class are written here, and their JIS counterparts
            ' follow further down.
            SetCustomInfo(objCadPart, PreString + "Tolerance Class", "str", objGear.Tolerance_Class.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Spline Fit Class", "str", objGear.Spline_Fit_Class.ToString, 0, Action)
            ' Form Clearance is written in both spline branches, under the same name.
            SetCustomInfo(objCadPart, PreString + "Form Clearance", "str", objGear.Form_Clearance.ToString, 0, Action)
            ' Clearance Effective Minimum appears only in the external spline list. The internal
            ' branch skips it.
            SetCustomInfo(objCadPart, PreString + "Clearance Effective Minimum", "str", objGear.Clearance_Effective_Minimum.ToString, 0, Action)
            ' Tolerance Grade and Deviation are written through ToString, in the same order as in
            ' the internal branch.
            SetCustomInfo(objCadPart, PreString + "Tolerance Grade", "str", objGear.Tolerance_Grade.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Deviation", "str", objGear.Deviation.ToString, 0, Action)
            ' As is a reserved word in Visual Basic, so the member carries a trailing underscore;
            ' the property name stays "As".
            SetCustomInfo(objCadPart, PreString + "As", "str", objGear.As_.ToString, 0, Action)
            ' Tact, Teff and TG are written under their own member names, and the internal branch
            ' uses the same three names.
            SetCustomInfo(objCadPart, PreString + "Tact", "str", objGear.Tact.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Teff", "str", objGear.Teff.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "TG", "str", objGear.TG.ToString, 0, Action)
            ' The JIS class and fit names are written next to the plain class names. Both sets are
            ' written on every call for an external spline.
            SetCustomInfo(objCadPart, PreString + "Tolerance Class JIS", "str", objGear.Tolerance_Class_JIS.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Spline Fit Class JIS", "str", objGear.Spline_Fit_Class_JIS.ToString, 0, Action)
            ' The minor diameter is formatted from dblMinorDiameter with strDecimals.
            SetCustomInfo(objCadPart, PreString + "Minor Diameter", "str", Format(objGear.dblMinorDiameter, objGear.strDecimals), 0, Action)
            ' InternalID is written after the minor diameter here. The internal branch writes them
            ' the other way round.
            SetCustomInfo(objCadPart, PreString + "InternalID", "str", objGear.strInternalID, 0, Action)
        ElseIf TypeOf objComponent Is SplineInternal Then
            ' The internal spline list follows the external one closely but writes every dimension
            ' through ToString.
            Dim objGear As SplineInternal = objComponent
            SetCustomInfo(objCadPart, PreString + "ProductType", "str", "SplineInternal", 0, Action)
            SetCustomInfo(objCadPart, PreString + "Units", "str", objGear.LengthUnits, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Standard", "str", objGear.Standard.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Root and Fit", "str", objGear.Root_and_Fit.ToString, 0, Action)

            SetCustomInfo(objCadPart, PreString + "Diametral Pitch", "str", objGear.Pitch_Diametral.ToString, 0, Action)
            ' Here the stub pitch is written through ToString, unlike the external branch. This
            ' branch also writes no combined Spline Pitch entry.
            SetCustomInfo(objCadPart, PreString + "Diametral Pitch Stub", "str", objGear.Pitch_Diametral_Stub.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Pitch Circular", "str", objGear.Pitch_Circular.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Module", "str", objGear.Modular.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Number of Teeth", "str", objGear.intNumberOfTeeth.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Pressure Angle", "str", objGear.Pressure_Angle.ToString, 0, Action)

            ' All seven diameters in this run are written through ToString.
            SetCustomInfo(objCadPart, PreString + "Pitch Diameter", "str", objGear.Diameter_Pitch.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Base Diameter", "str", objGear.Diameter_Base.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Diameter True Involute Form", "str", objGear.Diameter_True_Involute_Form.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Diameter Major Maximum", "str", objGear.Diameter_Major_Maximum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Diameter Major Minimum", "str", objGear.Diameter_Major_Minimum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Diameter Minor Maximum", "str", objGear.Diameter_Minor_Maximum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Diameter Minor Minimum", "str", objGear.Diameter_Minor_Minimum.ToString, 0, Action)
            ' Space width takes the place of tooth thickness, and it has the same five entries:
            ' actual, effective and basic.
            SetCustomInfo(objCadPart, PreString + "Space Width Actual Minimum", "str", objGear.Space_Width_Actual_Minimum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Space Width Actual Maximum", "str", objGear.Space_Width_Actual_Maximum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Space Width Effective Minimum", "str", objGear.Space_Width_Effective_Minimum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Space Width Effective Maximum", "str", objGear.Space_Width_Effective_Maximum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Space Width Basic", "str", objGear.Space_Width_Basic.ToString, 0, Action)
            ' Pin Diameter precedes the between-pin measurements, as it precedes the over-pin ones
            ' in the external branch.
            SetCustomInfo(objCadPart, PreString + "Pin Diameter", "str", objGear.Pin_Diameter.ToString, 0, Action)
            ' The between-pin actual maximum and minimum are read from their own
            ' Measurement_Between_Pins_ members.
            SetCustomInfo(objCadPart, PreString + "Measurement Between Pins Act Max", "str", objGear.Measurement_Between_Pins_Act_Max.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Measurement Between Pins Act Min", "str", objGear.Measurement_Between_Pins_Act_Min.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Measurement Between Pins Eff Max", "str", objGear.Measurement_Between_Pins_Eff_Min.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Chordal Measurement", "str", objGear.Chordal_Measurement.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Chordal Measurement Teeth to Gage Over", "str", objGear.Chordal_Measurement_Teeth_to_Gage_Over.ToString, 0, Action)
            ' The internal branch writes Fillet Radius Minimum from Fillet_Radius, just as the
            ' external branch does.
            SetCustomInfo(objCadPart, PreString + "Fillet Radius Minimum", "str", objGear.Fillet_Radius.ToString, 0, Action)

            SetCustomInfo(objCadPart, PreString + "Tolerance Class", "str", objGear.Tolerance_Class.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Spline Fit Class", "str", objGear.Spline_Fit_Class.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Form Clearance", "str", objGear.Form_Clearance.ToString, 0, Action)
            ' No Clearance Effective Minimum is written for an internal spline. The list goes
            ' straight from Form Clearance to Tolerance Grade.
            SetCustomInfo(objCadPart, PreString + "Tolerance Grade", "str", objGear.Tolerance_Grade.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Deviation", "str", objGear.Deviation.ToString, 0, Action)
            ' The internal spline writes its Ae member under the name "As", the same name the
            ' external branch uses for As_.
            SetCustomInfo(objCadPart, PreString + "As", "str", objGear.Ae.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Tact", "str", objGear.Tact.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Teff", "str", objGear.Teff.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "TG", "str", objGear.TG.ToString, 0, Action)
            ' The JIS class and fit names follow the same order as in the external branch.
            SetCustomInfo(objCadPart, PreString + "Tolerance Class JIS", "str", objGear.Tolerance_Class_JIS.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString + "Spline Fit Class JIS", "str", objGear.Spline_Fit_Class_JIS.ToString, 0, Action)
            ' InternalID comes before the minor diameter in this branch.
            SetCustomInfo(objCadPart, PreString + "InternalID", "str", objGear.strInternalID, 0, Action)
            ' Here the minor diameter is written after InternalID; in the external branch it is
            ' written before it.
            SetCustomInfo(objCadPart, PreString + "Minor Diameter", "str", Format(objGear.dblMinorDiameter, objGear.strDecimals), 0, Action)
        ElseIf TypeOf objComponent Is ACMEScrewThreadSet Then
            ' The ACME set writes screw and nut values together. It has no InternalID and no
            ' material entries.
            Dim objACMEScrew As ACMEScrewThreadSet = objComponent
            ' Inside the With block, objACMEScrew and the leading-dot members refer to the same
            ' object.
            With objACMEScrew
                ' The ACME ProductType carries strPostString the same way the worm set does.
                SetCustomInfo(objCadPart, PreString + "ProductType", "str", "ACME" + strPostString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Units", "str", objACMEScrew.LengthUnits, 0, Action)

                ' The ACME standard and class are written through ToString and come right after
                ' Units.
                SetCustomInfo(objCadPart, PreString + "ACME Standard", "str", .ACME_Standard.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "ACME Class", "str", .ACME_Class.ToString, 0, Action)
                ' Coefficient Addendum uses a different word order from the gear branches'
                ' Addendum Modification Coefficient.
                SetCustomInfo(objCadPart, PreString + "Coefficient Addendum", "str", .Coefficient_Addendum.ToString, 0, Action)
                ' Hand Direction and Pitch describe the thread form itself, before any lengths or
                ' diameters are written.
                SetCustomInfo(objCadPart, PreString + "Hand Direction", "str", .Hand_Direction.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Pitch", "str", .Pitch.ToString, 0, Action)

                ' Number of Starts is read through ToString from Number_of_Starts.
                SetCustomInfo(objCadPart, PreString + "Number of Starts", "str", .Number_of_Starts.ToString, 0, Action)
                ' The screw length and the nut length are written as two separate names, and
                ' Length Nut comes further down.
                SetCustomInfo(objCadPart, PreString + "Length Screw", "str", .Length_Screw.ToString, 0, Action)
                ' Pitch Diameter and Screw Outside Diameter are the nominal screw sizes. The limit
                ' values follow later.
                SetCustomInfo(objCadPart, PreString + "Pitch Diameter", "str", .Pitch_Diameter.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Screw Outside Diameter", "str", .Screw_Outside_Diameter.ToString, 0, Action)
                ' Basic Thread Height and Basic Thread Thickness are written here. Basic Tooth
                ' Height is a separate name written further down.
                SetCustomInfo(objCadPart, PreString + "Basic Thread Height", "str", .Basic_Thread_Height.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Basic Thread Thickness", "str", .Basic_Thread_Thickness.ToString, 0, Action)
                ' The nut inside diameter, nut length and nut blank diameter are written as a
                ' group.
                SetCustomInfo(objCadPart, PreString + "Nut Inside Diameter", "str", .Nut_Inside_Diameter.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Length Nut", "str", .Length_Nut.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Diameter Nut Blank", "str", .Diameter_Nut_Blank.ToString, 0, Action)
                ' Angle of Thread is written through ToString, like every other value in this With
                ' block.
                SetCustomInfo(objCadPart, PreString + "Angle of Thread", "str", .Angle_of_Thread.ToString, 0, Action)
                ' The three allowances are written in pitch, minor, major order.
                SetCustomInfo(objCadPart, PreString + "Allowance on Pitch Diameter", "str", .Allowance_on_Pitch_Diameter.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Allowance on Minor Diameter", "str", .Allowance_on_Minor_Diameter.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Allowance on Major Diameter", "str", .Allowance_on_Major_Diameter.ToString, 0, Action)

                ' Addendum and Dedendum come just before Basic Tooth Height, which reads
                ' Basic_Tooth_Height, not Basic_Thread_Height.
                SetCustomInfo(objCadPart, PreString + "Addendum", "str", .Addendum.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Dedendum", "str", .Dedendum.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Basic Tooth Height", "str", .Basic_Tooth_Height.ToString, 0, Action)
                ' The external limits are written maximum first, then minimum, for the major,
                ' pitch and minor diameters.
                SetCustomInfo(objCadPart, PreString + "Major Diameter Max Ext", "str", .Major_Diameter_Max_Ext.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Major Diameter Min Ext", "str", .Major_Diameter_Min_Ext.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Pitch Diameter Max Ext", "str", .Pitch_Diameter_Max_Ext.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Pitch Diameter Min Ext", "str", .Pitch_Diameter_Min_Ext.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Minor Diameter Max Ext", "str", .Minor_Diameter_Max_Ext.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Minor Diameter Min Ext", "str", .Minor_Diameter_Min_Ext.ToString, 0, Action)
                ' The internal limits reverse that order and write the minimum before the maximum
                ' for each diameter.
                SetCustomInfo(objCadPart, PreString + "Major Diameter Min Int", "str", .Major_Diameter_Min_Int.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Major Diameter Max Int", "str", .Major_Diameter_Max_Int.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Pitch Diameter Min Int", "str", .Pitch_Diameter_Min_Int.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Pitch Diameter Max Int", "str", .Pitch_Diameter_Max_Int.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Minor Diameter Min Int", "str", .Minor_Diameter_Min_Int.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Minor Diameter Max Int", "str", .Minor_Diameter_Max_Int.ToString, 0, Action)
            End With
        ElseIf TypeOf objComponent Is CycloidalSet Then
            ' The cycloidal set passes every member except Tangency without ToString.
            Dim objcycloidal As CycloidalSet = objComponent
            With objcycloidal
                ' The cycloidal ProductType is upper case, and strPostString is appended to it.
                SetCustomInfo(objCadPart, PreString + "ProductType", "str", "CYCLOIDAL" + strPostString, 0, Action)
                ' Units is reached through the variable name, while the rest of the block uses the
                ' leading dot.
                SetCustomInfo(objCadPart, PreString + "Units", "str", objcycloidal.LengthUnits, 0, Action)
                ' Only this branch also writes strName, as "Name".
                SetCustomInfo(objCadPart, PreString + "InternalID", "str", .strInternalID, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Name", "str", .strName, 0, Action)
                ' Bore, Pitch Diameter and Pin Diameter are passed as they are, with no formatting
                ' applied.
                SetCustomInfo(objCadPart, PreString + "Bore", "str", .Bore, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Pitch Diameter", "str", .Pitch_Diameter, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Pin Diameter", "str", .Pin_Diameter, 0, Action)
                ' The property name is "Lobes", although the member is Number_of_Lobes.
                SetCustomInfo(objCadPart, PreString + "Lobes", "str", .Number_of_Lobes, 0, Action)
                ' The names r1 and r2 are used exactly as the member names stand.
                SetCustomInfo(objCadPart, PreString + "r1", "str", .r1, 0, Action)
                SetCustomInfo(objCadPart, PreString + "r2", "str", .r2, 0, Action)
                ' Thickness and Eccentric Radius are passed without ToString, like the values
                ' before them.
                SetCustomInfo(objCadPart, PreString + "Thickness", "str", .Thickness, 0, Action)
                SetCustomInfo(objCadPart, PreString + "Eccentric Radius", "str", .Eccentric_Radius, 0, Action)
                ' Tangency is the last property written for a cycloidal set and the only one in
                ' this branch written through ToString.
                SetCustomInfo(objCadPart, PreString + "Tangency", "str", .Tangency.ToString, 0, Action)
            End With
        End If

    End Sub

End Module
End Namespace
