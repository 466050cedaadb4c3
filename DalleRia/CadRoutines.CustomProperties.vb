Option Explicit On

Imports DalleRia.Spur
Imports DalleRia.SplineInternal

Imports Inventor
Imports System.Math

Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Soap

Partial Module CadRoutines

    ''' <summary>
    ''' Writes one custom property per design parameter of objComponent into objCadPart. Action goes
    ''' unchanged to every SetCustomInfo call, and only "SAVE" (in any letter case) changes what
    ''' this routine does itself. Each name is PreString plus a fixed text, so callers that store
    ''' several objects in one part must pass different prefixes or the names will collide.
    ''' strPostString is used only in the ProductType values of the ACME, cycloidal and elliptical
    ''' branches.
    ''' </summary>
    Public Sub ProcessCustomProperty(objComponent As Object, objCadPart As Object, PreString As String,
                                           strPostString As String, Action As String)
        ' The status text goes up before any property is read or written. It therefore shows even
        ' when Action is SAVE, READ or DELETE. SetCustomInfo returns at once for SAVE and has
        ' empty cases for READ and DELETE, so with those actions nothing is written.
        frmDalnoNex.DrawStatusText("Writing custom property")
        ' Decimal_Places is captured here and assigned back as the last step. Any change the
        ' property getters below make to the setting therefore does not outlast this call. The
        ' restore is only reached when the routine runs to its end.
        Dim varDecimals As Options.enmDecimalPlaces = objOptions.Decimal_Places
        ' The flag is cleared before the first write and is not set back at the end. After this
        ' call it holds False whatever it held on entry, including when a branch below stops with
        ' an exception.
        frmDalnoNex.blnCreatingModel = False
        ' Only a non-SAVE action fetches the property set from the part, and that path needs
        ' objCadPart to be a PartDocument for the CType to succeed. With SAVE,
        ' objCustomPropertySet is not refreshed here and keeps whatever set it held before the
        ' call.
        If UCase(Action) <> "SAVE" Then objCustomPropertySet = GetCustomPropOBJ(CType(objCadPart, PartDocument))
        'Create or Get custom properties from source file
        SetCustomInfo(objCadPart, PreString & "DalnoNex Version", "str", My.Application.Info.Version.ToString, 0, Action)

        ' Only the first matching TypeOf branch runs. A component of any other type gets only the
        ' version property, and then the decimal setting is restored.
        If TypeOf objComponent Is Spur Then
            ' The TypeOf test just above means this CType cannot fail. Every branch casts the same
            ' way, and after the cast the component is read only through the typed local.
            Dim objSpurGear As Spur = CType(objComponent, Spur)
            ' obSpurGear2 is a local and is not the module-level objSpurGear2, whose name has a
            ' "j". It is only read from below, and points at whichever module-level gear is the
            ' mate.
            Dim obSpurGear2 As Spur

            ' Picks the mating gear by reference. When the gear being written is objSpurGear2, the
            ' mate is objSpurGear1; for any other Spur, including gear 1, the mate is
            ' objSpurGear2. Every "mg" property below is read from this mate.
            If objSpurGear Is objSpurGear2 Then
                ' Both module-level gears must be set before this call. Every "mg" line below
                ' reads the mate without a Nothing test.
                obSpurGear2 = objSpurGear1
            Else
                ' The mate is still objSpurGear2 when this spur is neither member of the module
                ' pair. Such a spur records objSpurGear2's values under the "mg" names.
                obSpurGear2 = objSpurGear2
            End If

            ' Names with the "mg" prefix hold the mating gear's value for the same parameter, so
            ' the part records both sides of the mesh.
            SetCustomInfo(objCadPart, PreString & "ProductType", "str", "Spur/Helical", 0, Action)
            ' Each SetCustomInfo call fetches the property set from objCadPart again, so the set
            ' fetched before the version property is replaced on every call. Every call in this
            ' routine passes "str" or "bln", so the dblValue argument of 0 is never stored. Only a
            ' NUM call would use it.
            SetCustomInfo(objCadPart, PreString & "Gear Standard", "str", objSpurGear.Gear_Standard.ToString, 0, Action)
            ' Gear Type and mgGear Type come from the same External_Internal_Rack getter on the
            ' two gears. A reader can see both sides of the mesh from one part.
            SetCustomInfo(objCadPart, PreString & "Gear Type", "str", objSpurGear.External_Internal_Rack.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgGear Type", "str", obSpurGear2.External_Internal_Rack.ToString, 0, Action)
            ' strName is passed with no conversion, so the stored text is exactly the gear's name.
            ' Name is also the text the bevel branch compares to find edit copies.
            SetCustomInfo(objCadPart, PreString & "Name", "str", objSpurGear.strName, 0, Action)
            ' LengthUnits is stored as given. The internal spline branch also appends it to its
            ' Minor Diameter text, so that property and Units use the same units string.
            SetCustomInfo(objCadPart, PreString & "Units", "str", objSpurGear.LengthUnits, 0, Action)
            ' intNumberOfTeeth is passed without ToString, and the implicit conversion to the
            ' String parameter gives its decimal text. For example, 24 is stored as "24".
            SetCustomInfo(objCadPart, PreString & "Number of Teeth", "str", objSpurGear.intNumberOfTeeth, 0, Action)
            ' The two tooth counts together give the mesh ratio without opening the mate's part.
            ' For example, 20 and 60 teeth mean a 3:1 reduction.
            SetCustomInfo(objCadPart, PreString & "mgNumber of Teeth", "str", obSpurGear2.intNumberOfTeeth, 0, Action)
            ' Diametral Pitch and its normal value are both stored, so a reader need not recompute
            ' either one. For a helical gear the normal pitch is the transverse pitch divided by
            ' the cosine of the helix angle. For example, 10 at 30 degrees gives about 11.547.
            SetCustomInfo(objCadPart, PreString & "Diametral Pitch", "str", objSpurGear.Pitch_Diametral.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Normal Diametral Pitch", "str", objSpurGear.Pitch_Diametral_Normal.ToString, 0, Action)
            ' Module goes through Format with the gear's own strDecimals instead of ToString, so
            ' its text follows that format string and not the default conversion.
            SetCustomInfo(objCadPart, PreString & "Module", "str", Format(objSpurGear.dblModule, objSpurGear.strDecimals), 0, Action)
            ' Normal Module uses ToString, while Module above goes through strDecimals. Normal
            ' Module can therefore carry every digit ToString produces. Module keeps a fixed
            ' number of decimals; for example, 2.5 with "0.000" gives "2.500".
            SetCustomInfo(objCadPart, PreString & "Normal Module", "str", objSpurGear.Normal_Module.ToString, 0, Action)
            ' Both pressure angles are stored. For a helical gear, tan(normal) = tan(transverse) ×
            ' cos(helix). For example, a normal angle of 20 degrees at a 30-degree helix gives
            ' tan(transverse) = 0.36397 / 0.86603 = 0.42028, which is about 22.796 degrees.
            SetCustomInfo(objCadPart, PreString & "Pressure Angle", "str", objSpurGear.Pressure_Angle.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Normal Pressure Angle", "str", objSpurGear.Pressure_Angle_Normal.ToString, 0, Action)
            ' Double.ToString follows the current culture. The same value can therefore be stored
            ' with a comma as the decimal separator on some systems, for example "2,5" instead of
            ' "2.5". Readers must parse with the culture used for writing.
            SetCustomInfo(objCadPart, PreString & "Pitch Diameter", "str", objSpurGear.Diameter_Pitch.ToString, 0, Action)
            ' Base diameter is the pitch diameter times the cosine of the transverse pressure
            ' angle. For example, 2.0 at 20 degrees gives 2.0 × 0.93969 = 1.8794. The value is
            ' read from the getter, not computed here.
            SetCustomInfo(objCadPart, PreString & "Base Diameter", "str", objSpurGear.Diameter_Base.ToString, 0, Action)
            ' Form Diameter and "Diameter True Involute Form", written a few lines down, read the
            ' same getter. Within one write, both names hold the same text.
            SetCustomInfo(objCadPart, PreString & "Form Diameter", "str", objSpurGear.Diameter_True_Involute_Form.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Minor Diameter", "str", objSpurGear.Diameter_Minor.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Major Diameter", "str", objSpurGear.Diameter_Major.ToString, 0, Action)
            ' Addendum, Dedendum and Whole Depth are each stored as read and are not summed here.
            ' With standard proportions at 12 diametral pitch, 1/12 = 0.0833 plus 1.25/12 = 0.1042
            ' gives a whole depth of 0.1875.
            SetCustomInfo(objCadPart, PreString & "Addendum", "str", objSpurGear.Addendum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Dedendum", "str", objSpurGear.Dedendum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Whole Depth", "str", objSpurGear.Whole_Depth.ToString, 0, Action)
            ' The helical branch writes "Tooth Thickness" again from the same getter. A helical
            ' gear's part receives this name twice, and the second call goes through
            ' SetCustomInfo's overwrite path with the same text.
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness", "str", objSpurGear.Tooth_Thickness.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness Normal", "str", objSpurGear.Tooth_Thickness_Normal.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Fillet Radius", "str", objSpurGear.Fillet_Radius.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Face Width", "str", objSpurGear.Face_Width.ToString, 0, Action)
            ' Face width is stored for both sides because the mate's width can differ from this
            ' gear's. Only the mate's value goes under the "mg" name.
            SetCustomInfo(objCadPart, PreString & "mgFace Width", "str", obSpurGear2.Face_Width.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter True Involute Form", "str", objSpurGear.Diameter_True_Involute_Form.ToString, 0, Action)
            ' BlankOD is read for every spur gear, whatever External_Internal_Rack holds.
            SetCustomInfo(objCadPart, PreString & "BlankOD", "str", objSpurGear.Blank_OD_of_Internal_Gear.ToString, 0, Action)
            ' Only Custom_Coefficients stores the three coefficients, and only Free_Form stores
            ' the mate's tooth-form values. Other standards write neither group. Properties
            ' already in the part from an earlier write with a different standard are not removed
            ' by this code.
            If objSpurGear.Gear_Standard = Standards.Custom_Coefficients Then
                ' "Coefficient Addendum" is also a name written by the ACME branch. Only
                ' ProductType tells a reader which component type filled it.
                SetCustomInfo(objCadPart, PreString & "Coefficient Addendum", "str", objSpurGear.Coefficient_Addendum.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Coefficient Clearance", "str", objSpurGear.Coefficient_Clearance.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Coefficient Fillet", "str", objSpurGear.Coefficient_Fillet.ToString, 0, Action)
            ElseIf objSpurGear.Gear_Standard = Standards.Free_Form Then
                ' With Free_Form, these five mate values are stored beyond the "mg" values written
                ' for every standard. With any other standard, a reader must take them from the
                ' mate's own part.
                SetCustomInfo(objCadPart, PreString & "mgAddendum", "str", obSpurGear2.Addendum.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "mgDedendum", "str", obSpurGear2.Dedendum.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "mgTooth Thickness Normal", "str", obSpurGear2.Tooth_Thickness_Normal.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "mgFillet Radius", "str", obSpurGear2.Fillet_Radius.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "mgDiameter True Involute Form", "str", obSpurGear2.Diameter_True_Involute_Form.ToString, 0, Action)
            End If
            ' The manufacturing method is reduced to a yes/no flag, stored as the text "True" or
            ' "False" under a "str" type code.
            If objSpurGear.Manufacturing_Method = Spur.ManufacturingMethod.Full_Fillet_Radius Then
                ' "True" and "False" are the texts Boolean.ToString produces, so a reader can turn
                ' them back with Boolean.Parse.
                SetCustomInfo(objCadPart, PreString & "Full Fillet Radius", "str", "True", 0, Action)
            Else
                SetCustomInfo(objCadPart, PreString & "Full Fillet Radius", "str", "False", 0, Action)
            End If
            SetCustomInfo(objCadPart, PreString & "Hob Protuberance", "str", objSpurGear.Hob_Protuberance.ToString, 0, Action)
            ' Hob Protuberance is stored for both sides. Each gear's value is read from its own
            ' object.
            SetCustomInfo(objCadPart, PreString & "mgHob Protuberance", "str", obSpurGear2.Hob_Protuberance.ToString, 0, Action)
            ' Circular pitch equals pi divided by the diametral pitch. For example, at 12
            ' diametral pitch it is 3.1416 / 12 = 0.2618. The stored value is the getter's, not
            ' computed here.
            SetCustomInfo(objCadPart, PreString & "Circular Pitch", "str", objSpurGear.Circular_Pitch.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Backlash", "str", objSpurGear.Backlash.ToString, 0, Action)
            ' Backlash is stored per gear under two names, one for each side. The routine does not
            ' combine them into a mesh total.
            SetCustomInfo(objCadPart, PreString & "mgBacklash", "str", obSpurGear2.Backlash.ToString, 0, Action)
            ' The modification amount is the coefficient times the module. For example, a
            ' coefficient of 0.3 at module 2 gives 0.6. For the mate, only the coefficient is
            ' stored, under the "mg" name.
            SetCustomInfo(objCadPart, PreString & "Addendum Modification", "str", objSpurGear.Addendum_Modification.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Addendum Modification Coefficient", "str", objSpurGear.Addendum_Modification_Coefficient.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgAddendum Modification Coefficient", "str", obSpurGear2.Addendum_Modification_Coefficient.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Helix Angle", "str", objSpurGear.Helix_Angle.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Helix Direction", "str", objSpurGear.Helix_Direction.ToString, 0, Action)
            ' Lead is pi times the pitch diameter divided by tan(helix). For example, a 2.0 pitch
            ' diameter at 30 degrees gives 6.2832 / 0.57735 = 10.883. It is read from the getter.
            SetCustomInfo(objCadPart, PreString & "Lead", "str", objSpurGear.Lead.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Topping Adjustment", "str", objSpurGear.Topping_Adjustment.ToString, 0, Action)
            ' Topping adjustment is stored for both sides so that each part records the mate's tip
            ' change too.
            SetCustomInfo(objCadPart, PreString & "mgTopping Adjustment", "str", obSpurGear2.Topping_Adjustment.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth Tip Radius", "str", objSpurGear.Tooth_Tip_Radius.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgTooth Tip Radius", "str", obSpurGear2.Tooth_Tip_Radius.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "AGMA Quality Class", "str", objSpurGear.AGMA_Class.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Code Tooth Thickness", "str", objSpurGear.Code_Tooth_Thickness.ToString, 0, Action)
            ' The mate's AGMA class and code tooth thickness are stored alongside this gear's. The
            ' two parts can then be checked against each other from one part's properties.
            SetCustomInfo(objCadPart, PreString & "mgAGMA Quality Class", "str", obSpurGear2.AGMA_Class.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgCode Tooth Thickness", "str", obSpurGear2.Code_Tooth_Thickness.ToString, 0, Action)
            ' These values are passed without ToString, so any conversion to text is left to the
            ' SetCustomInfo parameter type.
            SetCustomInfo(objCadPart, PreString & "Radial Runout", "str", objSpurGear.Radial_Runout, 0, Action)
            ' Like Radial Runout just above, the tolerance values from here down are passed
            ' without ToString.
            SetCustomInfo(objCadPart, PreString & "Pitch Variation", "str", objSpurGear.Pitch_Variation, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Profile", "str", objSpurGear.Profile, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth Alignment", "str", objSpurGear.Tooth_Alignment, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Total Composite", "str", objSpurGear.Total_Composite, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth to Tooth Composite", "str", objSpurGear.Tooth_to_Tooth_Composite, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tolerance Tooth Thickness", "str", objSpurGear.Tolerance_Tooth_Thickness, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Cumulative Pitch Deviation Tolerance", "str", objSpurGear.Cumulative_Pitch_Deviation_Tolerance, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter Tolerance", "str", objSpurGear.Diameter_Tolerance, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Helix Form Tolerance", "str", objSpurGear.Helix_Form_Tolerance, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Helix Slope Tolerance", "str", objSpurGear.Helix_Slope_Tolerance, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Helix Tolerance Total", "str", objSpurGear.Helix_Tolerance_Total, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Profile Form Tolerance", "str", objSpurGear.Profile_Form_Tolerance, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Profile Slope Tolerance", "str", objSpurGear.Profile_Slope_Tolerance, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Profile Tolerance Total", "str", objSpurGear.Profile_Tolerance_Total, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Single Flank Composite Tolerance T2T", "str", objSpurGear.Single_Flank_Composite_Tolerance_T2T, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Single Flank Composite Tolerance Total", "str", objSpurGear.Single_Flank_Composite_Tolerance_Total, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Single Pitch Deviation Tolerance", "str", objSpurGear.Single_Pitch_Deviation_Tolerance, 0, Action)
            ' Gear Tooth Quality, Series Allowance and Series Tolerance are written again further
            ' down. SetCustomInfo overwrites an existing name, so the later calls leave the values
            ' that stay in the part.
            SetCustomInfo(objCadPart, PreString & "Gear Tooth Quality", "str", objSpurGear.intDINGearToothQuality.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Series Allowance", "str", objSpurGear.Series_Allowance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Series Tolerance", "str", objSpurGear.Series_Tolerance.ToString, 0, Action)
            ' The mate's three quality values have no later rewrite, so the values written here
            ' stay.
            SetCustomInfo(objCadPart, PreString & "mgGear Tooth Quality", "str", obSpurGear2.intDINGearToothQuality.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgSeries Allowance", "str", obSpurGear2.Series_Allowance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgSeries Tolerance", "str", obSpurGear2.Series_Tolerance.ToString, 0, Action)
            ' Tooth Thickness Tolerance and Upper Tooth Thickness Allowance are written again
            ' further down from the same getters. They end with the same text.
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness Tolerance", "str", objSpurGear.Tooth_Thickness_Tolerance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Upper Tooth Thickness Allowance", "str", objSpurGear.Upper_Tooth_Thickness_Allowance.ToString, 0, Action)
            ' The ISO group is written for every spur gear, whatever Gear_Standard holds. A part
            ' made under another standard still carries these names.
            SetCustomInfo(objCadPart, PreString & "Accuracy Grade ISO", "str", objSpurGear.Accuracy_Grade_ISO.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Number of Successive Pitches", "str", objSpurGear.Number_of_Successive_Pitches.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Reference Diameter ISO", "str", objSpurGear.Reference_Diameter_ISO.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Single Pitch Deviation ISO", "str", objSpurGear.Single_Pitch_Deviation_ISO.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Cumulative Pitch Deviation ISO", "str", objSpurGear.Cumulative_Pitch_Deviation_ISO.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Total Profile Deviation ISO", "str", objSpurGear.Total_Profile_Deviation_ISO.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Total Helix Deviation ISO", "str", objSpurGear.Total_Helix_Deviation_ISO.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Total Radial Composite Deviation ISO", "str", objSpurGear.Total_Radial_Composite_Deviation_ISO.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth to Tooth Radial Composite Deviation ISO", "str", objSpurGear.Tooth_to_Tooth_Radial_Composite_Deviation_ISO.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Runout Tolerance ISO", "str", objSpurGear.Runout_Tolerance_ISO.ToString, 0, Action)
            ' The helix angle is rounded to 4 decimals before the test, so tiny values count as
            ' straight teeth. For example, 0.00004 rounds to 0 and is stored with pin names, while
            ' 0.0002 stays nonzero and is stored with ball names. Pins measure spur gears and
            ' balls measure helical ones.
            If Round(objSpurGear.dblHelicalAngle, 4) = 0 Then
                ' Only External and Internal get the min/max measurement pair. Any other
                ' External_Internal_Rack value skips it, but the pin diameter is still written.
                If objSpurGear.External_Internal_Rack = ExternalInternalRack.External Then
                    ' The minimum comes from the "_Minimum" getter and the maximum from the getter
                    ' without a suffix. The same pairing is used in all four measurement cases.
                    SetCustomInfo(objCadPart, PreString & "Measurement Over Pins - Min", "str", objSpurGear.Measurement_Over_Under_Pin_Minimum.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString & "Measurement Over Pins - Max", "str", objSpurGear.Measurement_Over_Under_Pin.ToString, 0, Action)
                ElseIf objSpurGear.External_Internal_Rack = ExternalInternalRack.Internal Then
                    ' Internal gears use the same two getters as external ones. Only the property
                    ' name changes, from "Over" to "Between".
                    SetCustomInfo(objCadPart, PreString & "Measurement Between Pins - Min", "str", objSpurGear.Measurement_Over_Under_Pin_Minimum.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString & "Measurement Between Pins - Max", "str", objSpurGear.Measurement_Over_Under_Pin.ToString, 0, Action)
                End If
                ' The same Pin_Diameter value is stored as "Pin Diameter" here and as "Ball
                ' Diameter" in the helical branch. Which name exists depends on the rounded helix
                ' angle.
                SetCustomInfo(objCadPart, PreString & "Pin Diameter", "str", objSpurGear.Pin_Diameter.ToString, 0, Action)
            Else
                ' The helical cases repeat the pin cases with "Balls" in the names. The values
                ' still come from the pin getters.
                If objSpurGear.External_Internal_Rack = ExternalInternalRack.External Then
                    SetCustomInfo(objCadPart, PreString & "Measurement Over Balls - Min", "str", objSpurGear.Measurement_Over_Under_Pin_Minimum.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString & "Measurement Over Balls - Max", "str", objSpurGear.Measurement_Over_Under_Pin.ToString, 0, Action)
                ElseIf objSpurGear.External_Internal_Rack = ExternalInternalRack.Internal Then
                    SetCustomInfo(objCadPart, PreString & "Measurement Between Balls - Min", "str", objSpurGear.Measurement_Over_Under_Pin_Minimum.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString & "Measurement Between Balls - Max", "str", objSpurGear.Measurement_Over_Under_Pin.ToString, 0, Action)
                End If
                ' The ball diameter is the same Pin_Diameter value. In the spur case it is stored
                ' as "Pin Diameter".
                SetCustomInfo(objCadPart, PreString & "Ball Diameter", "str", objSpurGear.Pin_Diameter.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Tooth Thickness", "str", objSpurGear.Tooth_Thickness.ToString, 0, Action)
                ' The helical branch also stores reference copies of the helix, pitch and base
                ' values under "- Ref" names, alongside the plain names written earlier.
                SetCustomInfo(objCadPart, PreString & "Helical Angle - Ref", "str", objSpurGear.Helix_Angle.ToString, 0, Action)
                ' "Hand of Helix" reads the same getter as "Helix Direction" written earlier. A
                ' helical part therefore has both names holding the same text.
                SetCustomInfo(objCadPart, PreString & "Hand of Helix", "str", objSpurGear.Helix_Direction.ToString, 0, Action)
                ' The "- Ref" diameters read the same getters as "Pitch Diameter" and "Base
                ' Diameter" above, so each pair matches.
                SetCustomInfo(objCadPart, PreString & "Pitch Diameter - Ref", "str", objSpurGear.Diameter_Pitch.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Base Diameter - Ref", "str", objSpurGear.Diameter_Base.ToString, 0, Action)
                ' This name holds the same Tooth_Thickness_Normal value that "Tooth Thickness
                ' Normal" received earlier.
                SetCustomInfo(objCadPart, PreString & "Actl Circ Tooth THK - Norm at Pitch Dia", "str", objSpurGear.Tooth_Thickness_Normal.ToString, 0, Action)
            End If
            ' The span and chordal measurements are written for every spur/helical gear, whatever
            ' the helix angle or gear type.
            SetCustomInfo(objCadPart, PreString & "Span Measurement", "str", objSpurGear.Span_Measurement.ToString, 0, Action)
            ' The span values come from three getters. "Teeth to Gage Over" holds the count of
            ' teeth spanned, next to the two span lengths.
            SetCustomInfo(objCadPart, PreString & "Span Measurement Minimum", "str", objSpurGear.Span_Measurement_Minimum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Span Measurement Teeth to Gage Over", "str", objSpurGear.Span_Measurement_Teeth_to_Gage_Over.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Chordal Tooth Height", "str", objSpurGear.Chordal_Tooth_Height.ToString, 0, Action)
            ' The chordal group is stored as three separate names. A reader gets the reference
            ' circle, the height and the thickness without recomputing them.
            SetCustomInfo(objCadPart, PreString & "Chordal Tooth Reference Circle", "str", objSpurGear.Chordal_Tooth_Reference_Circle.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Chordal Tooth Thickness", "str", objSpurGear.Chordal_Tooth_Thickness.ToString, 0, Action)
            ' The three test values are passed without ToString.
            SetCustomInfo(objCadPart, PreString & "Test Master Gear Pitch Diameter", "str", objSpurGear.Test_Master_Gear_Pitch_Diameter, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Test Radius Max Tooth Thickness", "str", objSpurGear.Test_Radius_Max, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Test Radius Min Tooth Thickness", "str", objSpurGear.Test_Radius_Min, 0, Action)
            ' Property names are the lookup keys and are spelled the same way in every branch. A
            ' change to any name must be made everywhere, and parts written earlier keep the old
            ' name.
            SetCustomInfo(objCadPart, PreString & "Compressive Yeild Strength PSI", "str", objSpurGear.Compressive_Yield_Strength_PSI, 0, Action)
            ' Material uses ToString, while the strength and elasticity values around it are
            ' passed without it.
            SetCustomInfo(objCadPart, PreString & "Material", "str", objSpurGear.Material.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Modulus of Elasticity", "str", objSpurGear.Modulus_of_Elasticity_KSI, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Poissons Ratio", "str", objSpurGear.Poissons_Ratio, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Safe Bending Strength PSI", "str", objSpurGear.Safe_Bending_Strength_PSI, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Shrinkage Rate", "str", objSpurGear.Shrinkage_Rate, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tensile Strength Ultimate PSI", "str", objSpurGear.Tensile_Strength_Ultimate_PSI, 0, Action)
            ' The profile modification has two groups, APL and BPL, of four names each. Amount,
            ' diameter, length and type use the same wording in both groups.
            SetCustomInfo(objCadPart, PreString & "Modification Profile APL Amount", "str", objSpurGear.Modification_Profile_APL_Amount.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Modification Profile APL Diameter", "str", objSpurGear.Modification_Profile_APL_Diameter.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Modification Profile APL Length", "str", objSpurGear.Modification_Profile_APL_Length.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Modification Profile APL Type", "str", objSpurGear.Modification_Profile_APL_Type.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Modification Profile BPL Amount", "str", objSpurGear.Modification_Profile_BPL_Amount.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Modification Profile BPL Diameter", "str", objSpurGear.Modification_Profile_BPL_Diameter.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Modification Profile BPL Length", "str", objSpurGear.Modification_Profile_BPL_Length.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Modification Profile BPL Type", "str", objSpurGear.Modification_Profile_BPL_Type.ToString, 0, Action)
            ' Gear Tooth Quality is now read from Gear_Tooth_Quality, not from the
            ' intDINGearToothQuality used earlier. This value replaces the earlier one in the
            ' part.
            SetCustomInfo(objCadPart, PreString & "Gear Tooth Quality", "str", objSpurGear.Gear_Tooth_Quality.ToString, 0, Action)
            ' Series Allowance and Series Tolerance repeat the getters of the earlier calls, so
            ' rewriting them leaves the same text.
            SetCustomInfo(objCadPart, PreString & "Series Allowance", "str", objSpurGear.Series_Allowance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Series Tolerance", "str", objSpurGear.Series_Tolerance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness Tolerance", "str", objSpurGear.Tooth_Thickness_Tolerance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Upper Tooth Thickness Allowance", "str", objSpurGear.Upper_Tooth_Thickness_Allowance.ToString, 0, Action)
            ' The value comes from the module-level objAPSpurGear2, not from this gear or its
            ' mate. Every spur written while that object is unchanged gets the same Center
            ' Distance Extension.
            SetCustomInfo(objCadPart, PreString & "Center Distance Extension", "str", objAPSpurGear2.Center_Distance_Extension.ToString, 0, Action)
            ' InternalID is passed as a plain string, like Name.
            SetCustomInfo(objCadPart, PreString & "InternalID", "str", objSpurGear.strInternalID, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Crowning Type", "str", objSpurGear.Crowning_Type.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Crowning Drop", "str", objSpurGear.Crowning_Drop.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Crowning Radius", "str", objSpurGear.Crowning_Radius.ToString, 0, Action)
            ' This one name uses an underscore ("Crowning_Sketches") where the others use spaces.
            ' A reader must look it up with exactly this spelling.
            SetCustomInfo(objCadPart, PreString & "Crowning_Sketches", "str", objSpurGear.Crowning_Sketches.ToString, 0, Action)
        ElseIf TypeOf objComponent Is Bevel Then
            ' objBevel2 starts as Nothing and is only assigned when one of the four lookups below
            ' matches. The "mg" lines that follow read from it.
            Dim objBevel As Bevel = CType(objComponent, Bevel), objBevel2 As Bevel = Nothing

            ' The paired bevel objects are matched by reference, but the edit copies are matched
            ' by their strName text. Renaming the edit objects therefore changes which mate is
            ' found.
            If objBevel Is objBevel01 Then
                ' The module pair is tested first, by reference. A bevel that is one of objBevel01
                ' or objBevel02 never reaches the strName tests.
                objBevel2 = objBevel02
            ElseIf objBevel Is objBevel02 Then
                objBevel2 = objBevel01
            ElseIf objBevel.strName = "myBevelEdit01" Then
                ' The edit mates are members of frmCadEditModelsGTX and are read from that form
                ' when this line runs.
                objBevel2 = frmCadEditModelsGTX.myBevelEdit02
            ElseIf objBevel.strName = "myBevelEdit02" Then
                objBevel2 = frmCadEditModelsGTX.myBevelEdit01
            End If

            ' The bevel branch writes no "Gear Standard". A reader that needs a standard must
            ' branch on ProductType first.
            SetCustomInfo(objCadPart, PreString & "ProductType", "str", "Bevel", 0, Action)
            SetCustomInfo(objCadPart, PreString & "Units", "str", objBevel.LengthUnits, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Name", "str", objBevel.strName, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Number of Teeth", "str", objBevel.intNumberOfTeeth, 0, Action)
            ' This is the first read of objBevel2. One of the four tests above must have matched
            ' for it and the later "mg" reads to succeed.
            SetCustomInfo(objCadPart, PreString & "mgNumber of Teeth", "str", objBevel2.intNumberOfTeeth, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diametral Pitch", "str", objBevel.Diametral_Pitch.ToString, 0, Action)
            ' The bevel's Modular value goes under the same "Module" name the spur uses, but
            ' through ToString rather than strDecimals.
            SetCustomInfo(objCadPart, PreString & "Module", "str", objBevel.Modular.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Bevel Type", "str", objBevel.Bevel_Type.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Manufacturing Method", "str", objBevel.Manufacturing_Method.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pressure Angle", "str", objBevel.Pressure_Angle.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pitch Diameter", "str", objBevel.Diameter_Pitch.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Addendum", "str", objBevel.Addendum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Dedendum", "str", objBevel.Dedendum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Whole Depth", "str", objBevel.Whole_Depth.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness", "str", objBevel.Tooth_Thickness.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Fillet Radius", "str", objBevel.Fillet_Radius.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Circular Pitch", "str", objBevel.Circular_Pitch.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Backlash", "str", objBevel.Backlash.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Addendum Modification", "str", objBevel.Addendum_Modification.ToString, 0, Action)
            ' The bevel getter is named Coefficient_Addendum_Modification, but it is stored under
            ' the spur's name. A reader can use one name for both types.
            SetCustomInfo(objCadPart, PreString & "Addendum Modification Coefficient", "str", objBevel.Coefficient_Addendum_Modification.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgAddendum Modification Coefficient", "str", objBevel2.Coefficient_Addendum_Modification.ToString, 0, Action)
            ' The property name contains a comma. Any code that builds or looks up this name must
            ' reproduce it exactly.
            SetCustomInfo(objCadPart, PreString & "Hand of Spiral, Pinion", "str", objBevel.Spiral_Direction.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Spiral Angle", "str", objBevel.Spiral_Angle.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "K Factor", "str", objBevel.K_Factor.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Face Width", "str", objBevel.Face_Width.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgFace Width", "str", objBevel2.Face_Width.ToString, 0, Action)
            ' The backlash values are written a second time under the spaced name "Back Lash" (and
            ' "mgBack Lash"), so both spellings carry the same values.
            SetCustomInfo(objCadPart, PreString & "Back Lash", "str", objBevel.Backlash.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgBack Lash", "str", objBevel2.Backlash.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "CrowntoBack", "str", objBevel.Crown_To_Back.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgCrowntoBack", "str", objBevel2.Crown_To_Back.ToString, 0, Action)
            ' The three cone angles are stored as read. The face angle is the pitch angle plus the
            ' addendum angle, and the root angle is the pitch angle minus the dedendum angle. For
            ' example, a 26.565-degree pitch angle with a 2-degree addendum angle gives a
            ' 28.565-degree face angle.
            SetCustomInfo(objCadPart, PreString & "Pitch Angle", "str", objBevel.Angle_Pitch.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Face Angle", "str", objBevel.Angle_Face.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Root Angle", "str", objBevel.Angle_Root.ToString, 0, Action)
            ' "Shaft Angle" is taken from the sum of the pitch angles, because a bevel pair's
            ' pitch angles add up to its shaft angle. For example, a 1:2 ratio at 90 degrees has
            ' pitch angles of about 26.565 and 63.435, since tan 26.565 = 0.5.
            SetCustomInfo(objCadPart, PreString & "Shaft Angle", "str", objBevel.Angles_Sum_of_Pitch, 0, Action)
            ' Web thickness is stored for both sides and passed without ToString, unlike most
            ' bevel values.
            SetCustomInfo(objCadPart, PreString & "Web Thickness", "str", objBevel.Web_Thickness, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgWeb Thickness", "str", objBevel2.Web_Thickness, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Mounting Distance", "str", objBevel.Mounting_Distance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pitch Apex to Crown", "str", objBevel.Crown_To_Apex.ToString, 0, Action)
            ' The outer cone distance is the pitch diameter over twice the sine of the pitch
            ' angle. For example, 2.0 at 26.565 degrees gives 2.0 / (2 × 0.44721) = 2.236. It is
            ' read from the getter.
            SetCustomInfo(objCadPart, PreString & "Outer Cone Distance", "str", objBevel.Outer_Cone_Distance.ToString, 0, Action)
            ' Unlike the spur branch, the bevel branch stores no mate value for the AGMA class.
            SetCustomInfo(objCadPart, PreString & "AGMA Quality Class", "str", objBevel.AGMA_Class.ToString, 0, Action)
            ' The material group uses the same names as the spur and worm branches, including the
            ' spelling "Yeild". A lookup shared by all three types works only with that spelling.
            SetCustomInfo(objCadPart, PreString & "Compressive Yeild Strength PSI", "str", objBevel.Compressive_Yield_Strength_PSI, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Material", "str", objBevel.Material.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Modulus of Elasticity", "str", objBevel.Modulus_of_Elasticity_KSI, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Poissons Ratio", "str", objBevel.Poissons_Ratio, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Safe Bending Strength PSI", "str", objBevel.Safe_Bending_Strength_PSI, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Shrinkage Rate", "str", objBevel.Shrinkage_Rate, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tensile Strength Ultimate PSI", "str", objBevel.Tensile_Strength_Ultimate_PSI, 0, Action)
            ' The bevel's crowning names start with "Lead", so they do not share the spur's
            ' "Crowning Type", "Crowning Drop" and "Crowning Radius" names.
            SetCustomInfo(objCadPart, PreString & "Lead Crowning Type", "str", objBevel.Lead_Crowning_Type.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Lead Crowning Drop", "str", objBevel.Lead_Crowning_Drop.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Lead Crowning Radius", "str", objBevel.Lead_Crowning_Radius.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "InternalID", "str", objBevel.strInternalID, 0, Action)
        ElseIf TypeOf objComponent Is Sprocket Then
            ' Sprocket, pulley and belt parts have no mating object, so none of their names carry
            ' the "mg" prefix.
            Dim objSprocket As Sprocket = CType(objComponent, Sprocket)
            ' Sprocket, pulley and belt parts write no material group, so those names are absent
            ' from their parts.
            SetCustomInfo(objCadPart, PreString & "ProductType", "str", "Sprocket", 0, Action)
            SetCustomInfo(objCadPart, PreString & "Units", "str", objSprocket.LengthUnits, 0, Action)
            ' The getter is named intNumberofTeeth, with a lower-case "of". The stored name is
            ' still "Number of Teeth", the same as in the other branches.
            SetCustomInfo(objCadPart, PreString & "Number of Teeth", "str", objSprocket.intNumberofTeeth.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Chain Pitch", "str", objSprocket.Chain_Pitch, 0, Action)
            ' A sprocket's pitch diameter is the chain pitch divided by the sine of 180 over the
            ' tooth count. For example, a 0.5 pitch with 20 teeth gives 0.5 / 0.15643 = 3.196. It
            ' is read from the getter.
            SetCustomInfo(objCadPart, PreString & "Pitch Diameter", "str", objSprocket.Diameter_Pitch.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Chain Number", "str", objSprocket.Chain_Number.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter Roller", "str", objSprocket.Roller_Diameter.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Sprocket Width", "str", objSprocket.Sprocket_Width.ToString, 0, Action)
            ' These two use the "bln" type code, but the value passed is still the text that
            ' ToString gives, such as "True".
            SetCustomInfo(objCadPart, PreString & "Pointed Tooth", "bln", objSprocket.Pointed_Tooth.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Double Pitch Single Duty", "bln", objSprocket.Double_Pitch_Single_Duty.ToString, 0, Action)
            ' The strand count is stored beside Chain Number and Series, so a reader gets the
            ' chain's full description.
            SetCustomInfo(objCadPart, PreString & "Number of Strands", "str", objSprocket.intNumberOfStrands.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Series", "str", objSprocket.Chain_Series.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "InternalID", "str", objSprocket.strInternalID, 0, Action)
            ' Name comes last in this branch but early in the spur branch. Each name is a separate
            ' property, so the order of calls does not change what is stored.
            SetCustomInfo(objCadPart, PreString & "Name", "str", objSprocket.strName, 0, Action)
        ElseIf TypeOf objComponent Is BeltPulley Then
            Dim objBeltPulley As BeltPulley = CType(objComponent, BeltPulley)
            ' The ProductType text has a space ("Belt Pulley"), unlike the class name. A reader
            ' must compare against this exact text.
            SetCustomInfo(objCadPart, PreString & "ProductType", "str", "Belt Pulley", 0, Action)
            SetCustomInfo(objCadPart, PreString & "Units", "str", objBeltPulley.LengthUnits, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pitch Diameter", "str", objBeltPulley.Diameter_Pitch.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pulley OD", "str", objBeltPulley.Pulley_OD.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Number of Grooves", "str", objBeltPulley.intNumberOfGrooves.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Belt Section", "str", objBeltPulley.Belt_Section.ToString, 0, Action)
            ' Deep Groove goes the same way as the sprocket flags: "bln" type code with ToString
            ' text.
            SetCustomInfo(objCadPart, PreString & "Deep Groove", "bln", objBeltPulley.Deep_Groove.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "InternalID", "str", objBeltPulley.strInternalID, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Name", "str", objBeltPulley.strName, 0, Action)
        ElseIf TypeOf objComponent Is GearBelt Then
            Dim objGearBelt As GearBelt = CType(objComponent, GearBelt)
            ' A GearBelt is stored as "Gear Belt Pulley", which differs from the class name. Only
            ' this text identifies the type in the part.
            SetCustomInfo(objCadPart, PreString & "ProductType", "str", "Gear Belt Pulley", 0, Action)
            SetCustomInfo(objCadPart, PreString & "Units", "str", objGearBelt.LengthUnits, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Belt Pitch", "str", objGearBelt.Belt_Pitch.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Belt Width", "str", objGearBelt.Belt_Width.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Number of Teeth", "str", objGearBelt.intNumberOfTeeth.ToString, 0, Action)
            ' A toothed pulley's pitch diameter is the tooth count times the belt pitch over pi.
            ' For example, 20 teeth at a 0.2 pitch gives 4 / 3.1416 = 1.273. It is read from the
            ' getter.
            SetCustomInfo(objCadPart, PreString & "Pitch Diameter", "str", objGearBelt.Diameter_Pitch.ToString, 0, Action)
            ' Flange_Creation is stored as its ToString text under a "str" type code, even though
            ' the name reads as a yes/no flag.
            SetCustomInfo(objCadPart, PreString & "Flanged", "str", objGearBelt.Flange_Creation.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "InternalID", "str", objGearBelt.strInternalID, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Name", "str", objGearBelt.strName, 0, Action)
        ElseIf TypeOf objComponent Is WormGearSet Then
            Dim objWormGearSet As WormGearSet = CType(objComponent, WormGearSet)
            ' The worm branch stores the gear and worm values in one part under paired names such
            ' as "Addendum Gear" and "Addendum Worm". No "mg" prefix is used.
            SetCustomInfo(objCadPart, PreString & "ProductType", "str", "WormGearSet", 0, Action)
            SetCustomInfo(objCadPart, PreString & "Units", "str", objWormGearSet.LengthUnits, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Gear Standard", "str", objWormGearSet.Gear_Standard.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Number of Teeth", "str", objWormGearSet.intNumberOfTeeth.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Number of Threads", "str", objWormGearSet.intThreads.ToString, 0, Action)
            ' The two diametral pitches are passed without ToString, unlike the module pair below.
            SetCustomInfo(objCadPart, PreString & "Diametral Pitch", "str", objWormGearSet.Diametral_Pitch, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diametral Pitch Normal", "str", objWormGearSet.Diametral_Pitch_Normal, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Module", "str", objWormGearSet.Modular.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Module Normal", "str", objWormGearSet.Module_Normal.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pressure Angle", "str", objWormGearSet.Pressure_Angle.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pressure Angle Normal", "str", objWormGearSet.Pressure_Angle_Normal.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Enveloping System", "str", objWormGearSet.Enveloping_System.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "DIN 3972 Profile", "str", objWormGearSet.DIN_3972_Profile.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Gear System", "str", objWormGearSet.Gear_System.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pitch Diameter Gear", "str", objWormGearSet.Diameter_Pitch_Gear.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pitch Diameter Worm", "str", objWormGearSet.Diameter_Pitch_Worm.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Lead Gear", "str", objWormGearSet.Lead_Gear.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Lead Worm", "str", objWormGearSet.Lead_Worm.ToString, 0, Action)
            ' The lead is the thread count times the axial pitch. tan(lead angle) is the lead over
            ' pi times the worm pitch diameter. For example, 2 threads at 0.3142 give 0.6283, and
            ' with a 1.0 diameter, tan = 0.2, about 11.31 degrees.
            SetCustomInfo(objCadPart, PreString & "Lead Worm Angle", "str", objWormGearSet.Lead_Worm_Angle.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Addendum Gear", "str", objWormGearSet.Addendum_Gear.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Dedendum Gear", "str", objWormGearSet.Dedendum_Gear.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Addendum Worm", "str", objWormGearSet.Addendum_Worm.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Dedendum Worm", "str", objWormGearSet.Dedendum_Worm.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Whole Depth", "str", objWormGearSet.Whole_Depth.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Addendum Modification Wheel", "str", objWormGearSet.Addendum_Modification_Wheel.ToString, 0, Action)
            ' The modification amount and coefficient are stored for both the wheel and the worm,
            ' so each pair can be checked against the module.
            SetCustomInfo(objCadPart, PreString & "Addendum Modification Coefficient Wheel", "str", objWormGearSet.Addendum_Modification_Coefficient_Wheel.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Addendum Modification Worm", "str", objWormGearSet.Addendum_Modification_Worm.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Addendum Modification Coefficient Worm", "str", objWormGearSet.Addendum_Modification_Coefficient_Worm.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Fillet Radius", "str", objWormGearSet.Fillet_Radius.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Direction Gear", "str", objWormGearSet.Direction_Gear.ToString, 0, Action)
            ' These three calls reread the lead getters used above. "Lead Worm" is the same name
            ' as before, so it is written twice with the same text. "Worm Gear Lead" and "Worm
            ' Lead Angle" are second names for values already stored.
            SetCustomInfo(objCadPart, PreString & "Worm Gear Lead", "str", objWormGearSet.Lead_Gear.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Lead Worm", "str", objWormGearSet.Lead_Worm.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Worm Lead Angle", "str", objWormGearSet.Lead_Worm_Angle.ToString, 0, Action)
            ' Worm OD goes through Format with the set's strDecimals instead of ToString, so its
            ' text follows that format string.
            SetCustomInfo(objCadPart, PreString & "Worm Outside Diameter", "str", Format(objWormGearSet.dblWormOD, objWormGearSet.strDecimals), 0, Action)
            SetCustomInfo(objCadPart, PreString & "Length Worm", "str", objWormGearSet.Length_Worm.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Face Width Gear", "str", objWormGearSet.Face_Width.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Gear Outside Diameter", "str", objWormGearSet.Gear_Outside_Diameter.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Contact Ratio", "str", objWormGearSet.Contact_Ratio.ToString, 0, Action)
            ' The center distance is half the sum of the worm and gear pitch diameters. For
            ' example, 1.0 and 4.0 give 2.5. It is read from the getter.
            SetCustomInfo(objCadPart, PreString & "Center Distance", "str", objWormGearSet.Center_Distance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Backlash Gear", "str", objWormGearSet.Backlash_Gear.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Backlash Worm", "str", objWormGearSet.Backlash_Worm.ToString, 0, Action)
            ' The worm set stores only a crowning drop, under the same name the spur uses.
            SetCustomInfo(objCadPart, PreString & "Crowning Drop", "str", objWormGearSet.Crowning_Drop.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness Gear", "str", objWormGearSet.Tooth_Thickness_Gear.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness Worm", "str", objWormGearSet.Tooth_Thickness_Worm.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Compressive Yeild Strength PSI", "str", objWormGearSet.Compressive_Yield_Strength_PSI, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Material", "str", objWormGearSet.Material.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Modulus of Elasticity", "str", objWormGearSet.Modulus_of_Elasticity_KSI, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Poissons Ratio", "str", objWormGearSet.Poissons_Ratio, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Safe Bending Strength PSI", "str", objWormGearSet.Safe_Bending_Strength_PSI, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Shrinkage Rate", "str", objWormGearSet.Shrinkage_Rate, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tensile Strength Ultimate PSI", "str", objWormGearSet.Tensile_Strength_Ultimate_PSI, 0, Action)
            ' The pin diameter and the three-pin measurement are passed without ToString. The worm
            ' uses "Over 3 Pins" and not the spur's "Measurement Over Pins" names.
            SetCustomInfo(objCadPart, PreString & "Pin Diameter", "str", objWormGearSet.Pin_Diameter, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Over 3 Pins", "str", objWormGearSet.Worm_Measurement_Over_3_Pins, 0, Action)
            SetCustomInfo(objCadPart, PreString & "InternalID", "str", objWormGearSet.strInternalID, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Name", "str", objWormGearSet.strName, 0, Action)
        ElseIf TypeOf objComponent Is SplineExternal Then
            Dim objSplineExternal As SplineExternal = CType(objComponent, SplineExternal)
            ' ProductType separates the spline itself from its gages. The DalnoNex choice stores
            ' "SplineExternal", and any gage choice stores the enum member's name. A gage part
            ' therefore cannot be confused with the spline part.
            Select Case objSplineExternal.Spline_Gages_EXT
                Case SplineExternal.CADCreatingGoNoGo.DalnoNex
                    ' Only the DalnoNex member gets the fixed "SplineExternal" text. Every other
                    ' member, including any added later, falls to Case Else and stores its own
                    ' name.
                    SetCustomInfo(objCadPart, PreString & "ProductType", "str", "SplineExternal", 0, Action)
                Case Else
                    SetCustomInfo(objCadPart, PreString & "ProductType", "str", objSplineExternal.Spline_Gages_EXT.ToString, 0, Action)
            End Select
            SetCustomInfo(objCadPart, PreString & "Units", "str", objSplineExternal.LengthUnits, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Standard", "str", objSplineExternal.Standard.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Root and Fit", "str", objSplineExternal.Root_and_Fit.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diametral Pitch", "str", objSplineExternal.Pitch_Diametral.ToString, 0, Action)
            ' The stub pitch is passed without ToString here. The internal branch passes its stub
            ' pitch through ToString.
            SetCustomInfo(objCadPart, PreString & "Diametral Pitch Stub", "str", objSplineExternal.Pitch_Diametral_Stub, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pitch Circular", "str", objSplineExternal.Pitch_Circular.ToString, 0, Action)
            ' Stored as "diametral/stub". Formatting and then applying CDbl strips trailing zeros.
            ' For example, 16 and 32 with strDecimals "0.000" become "16.000" and "32.000", then
            ' 16 and 32, giving "16/32".
            SetCustomInfo(objCadPart, PreString & "Spline Pitch", "str", CDbl(Format(objSplineExternal.dblDiametralPitch, objSplineExternal.strDecimals)).ToString & "/" & CDbl(Format(objSplineExternal.dblStubPitch, objSplineExternal.strDecimals)).ToString, 0, Action)
            ' Unlike the Spline Pitch text, Module uses plain ToString, so it is not rounded by
            ' strDecimals. Spline Pitch does round: 16.6667 with "0.00" becomes "16.67".
            SetCustomInfo(objCadPart, PreString & "Module", "str", objSplineExternal.Modular.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Number of Teeth", "str", objSplineExternal.intNumberOfTeeth.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pressure Angle", "str", objSplineExternal.Pressure_Angle.ToString, 0, Action)
            ' The pitch and base diameters are passed without ToString here. The internal branch
            ' passes the same values through ToString.
            SetCustomInfo(objCadPart, PreString & "Pitch Diameter", "str", objSplineExternal.Diameter_Pitch, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Base Diameter", "str", objSplineExternal.Diameter_Base, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter True Involute Form", "str", objSplineExternal.Diameter_True_Involute_Form.ToString, 0, Action)
            ' The four major and minor limits are passed without ToString, unlike the internal
            ' branch.
            SetCustomInfo(objCadPart, PreString & "Diameter Major Maximum", "str", objSplineExternal.Diameter_Major_Maximum, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter Major Minimum", "str", objSplineExternal.Diameter_Major_Minimum, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter Minor Maximum", "str", objSplineExternal.Diameter_Minor_Maximum, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter Minor Minimum", "str", objSplineExternal.Diameter_Minor_Minimum, 0, Action)
            ' The actual and effective limits are stored as four names plus "Basic". The internal
            ' branch uses "Space Width" where this one uses "Tooth Thickness".
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness Actual Minimum", "str", objSplineExternal.Tooth_Thickness_Actual_Minimum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness Actual Maximum", "str", objSplineExternal.Tooth_Thickness_Actual_Maximum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness Effective Minimum", "str", objSplineExternal.Tooth_Thickness_Effective_Minimum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness Effective Maximum", "str", objSplineExternal.Tooth_Thickness_Effective_Maximum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness Basic", "str", objSplineExternal.Tooth_Thickness_Basic.ToString, 0, Action)
            ' The face width goes under "Length", not "Face Width", for both spline types.
            SetCustomInfo(objCadPart, PreString & "Length", "str", objSplineExternal.Face_Width.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pin Diameter", "str", objSplineExternal.Pin_Diameter.ToString, 0, Action)
            ' Only the effective maximum over pins is stored. No effective minimum name is
            ' written.
            SetCustomInfo(objCadPart, PreString & "Measurement Over Pins Act Max", "str", objSplineExternal.Measurement_Over_Pins_Act_Max.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Measurement Over Pins Act Min", "str", objSplineExternal.Measurement_Over_Pins_Act_Min.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Measurement Over Pins Eff Max", "str", objSplineExternal.Measurement_Over_Pins_Eff_Max.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Chordal Measurement", "str", objSplineExternal.Chordal_Measurement.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Chordal Measurement Teeth to Gage Over", "str", objSplineExternal.Chordal_Measurement_Teeth_to_Gage_Over.ToString, 0, Action)
            ' The getter is Fillet_Radius, but the stored name carries "Minimum" for both spline
            ' types.
            SetCustomInfo(objCadPart, PreString & "Fillet Radius Minimum", "str", objSplineExternal.Fillet_Radius.ToString, 0, Action)
            ' The max and min chamfer strings are joined as-is with no separator, so any separator
            ' or label must already be inside those strings.
            SetCustomInfo(objCadPart, PreString & "Chamfer Height", "str", objSplineExternal.strMaxSplineChamfer & objSplineExternal.strMinSplineChamfer, 0, Action)
            ' The tolerance and fit classes come in two sets, one plain and one with "JIS". Both
            ' sets are written whatever Standard holds.
            SetCustomInfo(objCadPart, PreString & "Tolerance Class", "str", objSplineExternal.Tolerance_Class.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Spline Fit Class", "str", objSplineExternal.Spline_Fit_Class.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Form Clearance", "str", objSplineExternal.Form_Clearance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Clearance Effective Minimum", "str", objSplineExternal.Clearance_Effective_Minimum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Manufacturing Method DIN", "str", objSplineExternal.Manufacturing_Method_DIN.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Designation", "str", objSplineExternal.Designation.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tolerance Grade", "str", objSplineExternal.Tolerance_Grade.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Deviation", "str", objSplineExternal.Deviation.ToString, 0, Action)
            ' The getter has a trailing underscore (As_). The stored name is just "As".
            SetCustomInfo(objCadPart, PreString & "As", "str", objSplineExternal.As_.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tact", "str", objSplineExternal.Tact.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Teff", "str", objSplineExternal.Teff.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "TG", "str", objSplineExternal.TG.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tolerance Class JIS", "str", objSplineExternal.Tolerance_Class_JIS.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Spline Fit Class JIS", "str", objSplineExternal.Spline_Fit_Class_JIS.ToString, 0, Action)
            ' Formatted with strDecimals and stored without a units suffix. The internal spline's
            ' Minor Diameter appends LengthUnits.
            SetCustomInfo(objCadPart, PreString & "Minor Diameter", "str", Format(objSplineExternal.dblMinorDiameter, objSplineExternal.strDecimals), 0, Action)
            ' InternalID and Name close the common group, before the gage-specific values.
            SetCustomInfo(objCadPart, PreString & "InternalID", "str", objSplineExternal.strInternalID, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Name", "str", objSplineExternal.strName, 0, Action)
            ' The gage-specific pin values are written only for the three ring gage choices. The
            ' DalnoNex choice and any other value add nothing here.
            Select Case objSplineExternal.Spline_Gages_EXT
                Case SplineExternal.CADCreatingGoNoGo.Go_Composite_Ring_Gage
                    ' All three ring gages share the pin diameter getter and the same two property
                    ' names. Only the measurement getter differs between them.
                    SetCustomInfo(objCadPart, PreString & "Pin Diameter GoNoGo", "str", objSplineExternal.Pin_Diameter_GoNoGo.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString & "Measurement Over Pins GoNoGo", "str", objSplineExternal.Measurement_Over_Pins_Go_Composite_Ring.ToString, 0, Action)
                Case SplineExternal.CADCreatingGoNoGo.NotGo_Composite_Ring_Gage
                    SetCustomInfo(objCadPart, PreString & "Pin Diameter GoNoGo", "str", objSplineExternal.Pin_Diameter_GoNoGo.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString & "Measurement Over Pins GoNoGo", "str", objSplineExternal.Measurement_Over_Pins_NotGo_Composite_Ring.ToString, 0, Action)
                Case SplineExternal.CADCreatingGoNoGo.NotGo_Sector_Ring_Gage
                    SetCustomInfo(objCadPart, PreString & "Pin Diameter GoNoGo", "str", objSplineExternal.Pin_Diameter_GoNoGo.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString & "Measurement Over Pins GoNoGo", "str", objSplineExternal.Measurement_Over_Pins_NotGo_Sector_Ring.ToString, 0, Action)
            End Select
        ElseIf TypeOf objComponent Is SplineInternal Then
            Dim objSplineInternal As SplineInternal = CType(objComponent, SplineInternal)
            ' The external branch names its enum as SplineExternal.CADCreatingGoNoGo. This branch
            ' uses the unqualified CADCreatingGoNoGo, which resolves through the module's Imports,
            ' so each branch must compare against its own enum.
            Select Case objSplineInternal.Spline_Gages_INT
                Case CADCreatingGoNoGo.NotCreatingGoNoGo
                    ' The internal spline's non-gage member is NotCreatingGoNoGo. Its ProductType
                    ' is "SplineInternal", and any gage member stores its own name.
                    SetCustomInfo(objCadPart, PreString & "ProductType", "str", "SplineInternal", 0, Action)
                Case Else
                    SetCustomInfo(objCadPart, PreString & "ProductType", "str", objSplineInternal.Spline_Gages_INT.ToString, 0, Action)
            End Select
            SetCustomInfo(objCadPart, PreString & "Units", "str", objSplineInternal.LengthUnits, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Standard", "str", objSplineInternal.Standard.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Root and Fit", "str", objSplineInternal.Root_and_Fit.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diametral Pitch", "str", objSplineInternal.Pitch_Diametral.ToString, 0, Action)
            ' The internal stub pitch goes through ToString, so a value of 32 is stored as "32".
            SetCustomInfo(objCadPart, PreString & "Diametral Pitch Stub", "str", objSplineInternal.Pitch_Diametral_Stub.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pitch Circular", "str", objSplineInternal.Pitch_Circular.ToString, 0, Action)
            ' Same "diametral/stub" text as the external spline. For example, 12 and 24 with
            ' strDecimals "0.00" become "12/24".
            SetCustomInfo(objCadPart, PreString & "Spline Pitch", "str", CDbl(Format(objSplineInternal.dblDiametralPitch, objSplineInternal.strDecimals)).ToString & "/" & CDbl(Format(objSplineInternal.dblStubPitch, objSplineInternal.strDecimals)).ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Module", "str", objSplineInternal.Modular.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Number of Teeth", "str", objSplineInternal.intNumberOfTeeth.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pressure Angle", "str", objSplineInternal.Pressure_Angle.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pitch Diameter", "str", objSplineInternal.Diameter_Pitch.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Base Diameter", "str", objSplineInternal.Diameter_Base.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter True Involute Form", "str", objSplineInternal.Diameter_True_Involute_Form.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter Major Maximum", "str", objSplineInternal.Diameter_Major_Maximum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter Major Minimum", "str", objSplineInternal.Diameter_Major_Minimum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter Minor Maximum", "str", objSplineInternal.Diameter_Minor_Maximum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter Minor Minimum", "str", objSplineInternal.Diameter_Minor_Minimum.ToString, 0, Action)
            ' The internal spline stores space width where the external one stores tooth
            ' thickness. The five suffixes, from Actual Minimum to Basic, are the same.
            SetCustomInfo(objCadPart, PreString & "Space Width Actual Minimum", "str", objSplineInternal.Space_Width_Actual_Minimum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Space Width Actual Maximum", "str", objSplineInternal.Space_Width_Actual_Maximum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Space Width Effective Minimum", "str", objSplineInternal.Space_Width_Effective_Minimum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Space Width Effective Maximum", "str", objSplineInternal.Space_Width_Effective_Maximum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Space Width Basic", "str", objSplineInternal.Space_Width_Basic.ToString, 0, Action)
            ' Face_Width goes under "Length", as in the external branch.
            SetCustomInfo(objCadPart, PreString & "Length", "str", objSplineInternal.Face_Width.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pin Diameter", "str", objSplineInternal.Pin_Diameter.ToString, 0, Action)
            ' Internal splines are measured between pins, so these names use "Between" where the
            ' external branch uses "Over".
            SetCustomInfo(objCadPart, PreString & "Measurement Between Pins Act Max", "str", objSplineInternal.Measurement_Between_Pins_Act_Max.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Measurement Between Pins Act Min", "str", objSplineInternal.Measurement_Between_Pins_Act_Min.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Measurement Between Pins Eff Max", "str", objSplineInternal.Measurement_Between_Pins_Eff_Min.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Chordal Measurement", "str", objSplineInternal.Chordal_Measurement.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Chordal Measurement Teeth to Gage Over", "str", objSplineInternal.Chordal_Measurement_Teeth_to_Gage_Over.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Fillet Radius Minimum", "str", objSplineInternal.Fillet_Radius.ToString, 0, Action)
            ' The max and min corner clearance strings are joined as-is with no separator.
            SetCustomInfo(objCadPart, PreString & "Corner Clearance", "str", objSplineInternal.strMaxSplineCornerClearance & objSplineInternal.strMinSplineCornerClearance, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tolerance Class", "str", objSplineInternal.Tolerance_Class.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Spline Fit Class", "str", objSplineInternal.Spline_Fit_Class.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Form Clearance", "str", objSplineInternal.Form_Clearance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Manufacturing Method DIN", "str", objSplineInternal.Manufacturing_Method_DIN.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Designation", "str", objSplineInternal.Designation.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tolerance Grade", "str", objSplineInternal.Tolerance_Grade.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Deviation", "str", objSplineInternal.Deviation.ToString, 0, Action)
            ' The internal branch fills the "As" name from its Ae getter, so both spline types
            ' store a value under "As".
            SetCustomInfo(objCadPart, PreString & "As", "str", objSplineInternal.Ae.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tact", "str", objSplineInternal.Tact.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Teff", "str", objSplineInternal.Teff.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "TG", "str", objSplineInternal.TG.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tolerance Class JIS", "str", objSplineInternal.Tolerance_Class_JIS.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Spline Fit Class JIS", "str", objSplineInternal.Spline_Fit_Class_JIS.ToString, 0, Action)
            ' Unlike the external spline, the units text is appended directly after the number.
            ' For example, a value of 1.25 with "0.000" and units "in" is stored as "1.250in".
            SetCustomInfo(objCadPart, PreString & "Minor Diameter", "str", Format(objSplineInternal.dblMinorDiameter, objSplineInternal.strDecimals) & objSplineInternal.LengthUnits, 0, Action)
            ' Blank Diameter is written only by the internal spline branch.
            SetCustomInfo(objCadPart, PreString & "Blank Diameter", "str", objSplineInternal.Blank_Diameter.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "InternalID", "str", objSplineInternal.strInternalID, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Name", "str", objSplineInternal.strName, 0, Action)
            ' Internal splines use plug gages, and only the three plug gage choices write gage pin
            ' values. The stored names are the same as the external branch, so a reader tells the
            ' two apart only by ProductType.
            Select Case objSplineInternal.Spline_Gages_INT
                Case CADCreatingGoNoGo.Go_Composite_Plug_Gage
                    ' The plug gage values go under the same "GoNoGo" names as the ring gage
                    ' values, each case with its own measurement getter.
                    SetCustomInfo(objCadPart, PreString & "Pin Diameter GoNoGo", "str", objSplineInternal.Pin_Diameter_GoNoGo.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString & "Measurement Over Pins GoNoGo", "str", objSplineInternal.Measurement_Over_Pins_Go_Composite_Plug.ToString, 0, Action)
                Case CADCreatingGoNoGo.NotGo_Composite_Plug_Gage
                    SetCustomInfo(objCadPart, PreString & "Pin Diameter GoNoGo", "str", objSplineInternal.Pin_Diameter_GoNoGo.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString & "Measurement Over Pins GoNoGo", "str", objSplineInternal.Measurement_Over_Pins_NotGo_Composite_Plug.ToString, 0, Action)
                Case CADCreatingGoNoGo.NotGo_Sector_Plug_Gage
                    SetCustomInfo(objCadPart, PreString & "Pin Diameter GoNoGo", "str", objSplineInternal.Pin_Diameter_GoNoGo.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString & "Measurement Over Pins GoNoGo", "str", objSplineInternal.Measurement_Over_Pins_NotGo_Sector_Plug.ToString, 0, Action)
            End Select
        ElseIf TypeOf objComponent Is ACMEScrewThreadSet Then
            ' With binds to the same object held in objStandard, so .Member and objStandard.Member
            ' read the same instance.
            Dim objStandard As ACMEScrewThreadSet = CType(objComponent, ACMEScrewThreadSet)
            With objStandard
                ' strPostString is appended directly after "ACME" with no separator, so a caller
                ' can store different ProductType values on separate parts made from one thread
                ' set.
                SetCustomInfo(objCadPart, PreString & "ProductType", "str", "ACME" & strPostString, 0, Action)
                ' objStandard.LengthUnits and .LengthUnits name the same object inside this With
                ' block.
                SetCustomInfo(objCadPart, PreString & "Units", "str", objStandard.LengthUnits, 0, Action)
                SetCustomInfo(objCadPart, PreString & "ACME Standard", "str", .ACME_Standard.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "ACME Class", "str", .ACME_Class.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Coefficient Addendum", "str", .Coefficient_Addendum.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Hand Direction", "str", .Hand_Direction.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Pitch", "str", .Pitch.ToString, 0, Action)
                ' The lead is the pitch times the number of starts. For example, a 0.2 pitch with
                ' 2 starts advances 0.4 a turn. Only the pitch and starts are stored.
                SetCustomInfo(objCadPart, PreString & "Number of Starts", "str", .Number_of_Starts.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Length Screw", "str", .Length_Screw.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Pitch Diameter", "str", .Pitch_Diameter.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Screw Outside Diameter", "str", .Screw_Outside_Diameter.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Basic Thread Height", "str", .Basic_Thread_Height.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Basic Thread Thickness", "str", .Basic_Thread_Thickness.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Nut Inside Diameter", "str", .Nut_Inside_Diameter.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Length Nut", "str", .Length_Nut.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Diameter Nut Blank", "str", .Diameter_Nut_Blank.ToString, 0, Action)
                ' The thread angle is stored as read. ACME threads have an included angle of 29
                ' degrees.
                SetCustomInfo(objCadPart, PreString & "Angle of Thread", "str", .Angle_of_Thread.ToString, 0, Action)
                ' The three allowances are stored separately. A reader gets the pitch, minor and
                ' major clearances without recomputing them.
                SetCustomInfo(objCadPart, PreString & "Allowance on Pitch Diameter", "str", .Allowance_on_Pitch_Diameter.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Allowance on Minor Diameter", "str", .Allowance_on_Minor_Diameter.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Allowance on Major Diameter", "str", .Allowance_on_Major_Diameter.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Addendum", "str", .Addendum.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Dedendum", "str", .Dedendum.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Basic Tooth Height", "str", .Basic_Tooth_Height.ToString, 0, Action)
                ' The external limits are written maximum first. The internal limits below are
                ' written minimum first. Each name is a separate property, so the order does not
                ' matter to a reader.
                SetCustomInfo(objCadPart, PreString & "Major Diameter Max Ext", "str", .Major_Diameter_Max_Ext.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Major Diameter Min Ext", "str", .Major_Diameter_Min_Ext.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Pitch Diameter Max Ext", "str", .Pitch_Diameter_Max_Ext.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Pitch Diameter Min Ext", "str", .Pitch_Diameter_Min_Ext.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Minor Diameter Max Ext", "str", .Minor_Diameter_Max_Ext.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Minor Diameter Min Ext", "str", .Minor_Diameter_Min_Ext.ToString, 0, Action)
                ' The internal diameter limits use the suffix "Int", the counterpart of "Ext"
                ' above.
                SetCustomInfo(objCadPart, PreString & "Major Diameter Min Int", "str", .Major_Diameter_Min_Int.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Major Diameter Max Int", "str", .Major_Diameter_Max_Int.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Pitch Diameter Min Int", "str", .Pitch_Diameter_Min_Int.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Pitch Diameter Max Int", "str", .Pitch_Diameter_Max_Int.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Minor Diameter Min Int", "str", .Minor_Diameter_Min_Int.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Minor Diameter Max Int", "str", .Minor_Diameter_Max_Int.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "InternalID", "str", .strInternalID, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Name", "str", .strName, 0, Action)
            End With
        ElseIf TypeOf objComponent Is CycloidalSet Then
            Dim objStandard As CycloidalSet = CType(objComponent, CycloidalSet)
            With objStandard
                ' "CYCLOIDAL" plus strPostString, joined with no separator, in the same way as the
                ' ACME branch.
                SetCustomInfo(objCadPart, PreString & "ProductType", "str", "CYCLOIDAL" & strPostString, 0, Action)
                ' The cycloidal branch stores Units and IDs first. The geometry values that follow
                ' are all passed without ToString, except Tangency.
                SetCustomInfo(objCadPart, PreString & "Units", "str", objStandard.LengthUnits, 0, Action)
                SetCustomInfo(objCadPart, PreString & "InternalID", "str", .strInternalID, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Name", "str", .strName, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Bore", "str", .Bore, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Pitch Diameter", "str", .Pitch_Diameter, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Pin Diameter", "str", .Pin_Diameter, 0, Action)
                ' The getter is Number_of_Lobes, stored under the short name "Lobes". The
                ' elliptical branch uses "Number of Lobes".
                SetCustomInfo(objCadPart, PreString & "Lobes", "str", .Number_of_Lobes, 0, Action)
                ' r1 and r2 are stored under their getter names as they stand.
                SetCustomInfo(objCadPart, PreString & "r1", "str", .r1, 0, Action)
                SetCustomInfo(objCadPart, PreString & "r2", "str", .r2, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Thickness", "str", .Thickness, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Eccentric Radius", "str", .Eccentric_Radius, 0, Action)
                ' Tangency is stored as its numeric value, not its name, so a reader must convert
                ' the number back using the same mapping.
                SetCustomInfo(objCadPart, PreString & "Tangency", "str", CStr(CInt(.Tangency)), 0, Action)
            End With
        ElseIf TypeOf objComponent Is Elliptical Then
            Dim objEllipse As Elliptical = CType(objComponent, Elliptical)
            ' "ELLIPTICAL" plus strPostString, joined with no separator, in the same way as the
            ' ACME and cycloidal branches.
            SetCustomInfo(objCadPart, PreString & "ProductType", "str", "ELLIPTICAL" & strPostString, 0, Action)
            ' The elliptical branch writes its IDs first and Units near the end. Since each name
            ' is its own property, this ordering has no effect on what a reader finds.
            SetCustomInfo(objCadPart, PreString & "InternalID", "str", objEllipse.strInternalID, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Name", "str", objEllipse.strName, 0, Action)
            ' The diametral pitch, module and circular pitch are related. The module is 25.4 over
            ' the diametral pitch and the circular pitch is pi over it. For example, a pitch of 10
            ' gives a module of 2.54 and a circular pitch of 0.3142.
            SetCustomInfo(objCadPart, PreString & "Diametral Pitch", "str", objEllipse.Pitch_Diametral, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Module", "str", objEllipse.Module_, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Circular Pitch", "str", objEllipse.Pitch_Circular, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pitch Curve Length", "str", objEllipse.Pitch_Length_of_Curve, 0, Action)
            ' The outside radii and the pitch radii are stored as separate names for both ellipse
            ' axes. "Major Pitch Radius" comes from Major_Radius.
            SetCustomInfo(objCadPart, PreString & "Major Outside Radius", "str", objEllipse.Major_Outside_Radius, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Minor Outside Radius", "str", objEllipse.Minor_Outside_Radius, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Major Pitch Radius", "str", objEllipse.Major_Radius, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Minor Pitch Radius", "str", objEllipse.Minor_Radius, 0, Action)
            ' The tooth and lobe counts go through ToString, while the other elliptical values are
            ' passed without it.
            SetCustomInfo(objCadPart, PreString & "Number of Teeth", "str", objEllipse.intNumberOfTeeth.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Number of Lobes", "str", objEllipse.intLobes.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Thickness", "str", objEllipse.Thickness, 0, Action)
            ' The addendum and clearance coefficients go under the elliptical branch's own names,
            ' not the spur's "Coefficient Addendum" form.
            SetCustomInfo(objCadPart, PreString & "Addendum Coefficient", "str", objEllipse.Coefficient_Addendum, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Clearance Coefficient", "str", objEllipse.Coefficient_Clearance, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Backlash", "str", objEllipse.Backlash, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pressure Angle", "str", objEllipse.Pressure_Angle, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Bore", "str", objEllipse.Bore, 0, Action)
            ' Units is written near the end here but right after ProductType in most other
            ' branches.
            SetCustomInfo(objCadPart, PreString & "Units", "str", objEllipse.LengthUnits, 0, Action)
            ' "Major Outside Radius" was already written above from the same getter. This call
            ' goes through SetCustomInfo's overwrite path with the same text.
            SetCustomInfo(objCadPart, PreString & "Major Outside Radius", "str", objEllipse.Major_Outside_Radius, 0, Action)
            ' This clears only the local variable. The object the caller passed in objComponent is
            ' unaffected.
            objEllipse = Nothing
        End If
        ' Puts back the decimal setting captured at the start, whichever branch ran.
        objOptions.Decimal_Places = varDecimals
    End Sub

End Module
