' Builds the text lines of a planetary gear note for the current assembly. The planet mode on
' Default1.objAssemblyDraviRix picks which Gear_Type roles to look for. One pass over
' colAssyPositions then takes the Spur component found in each role, and the gears' values are
' laid out in fixed-width text columns. The label column is 18 characters wide and each gear
' column is 12. A mode that needs no note, or a mode whose gears are not all found, yields a
' one-element array holding an empty string. Otherwise the result is nine lines: mode, gear
' headings, DP, module, teeth, pitch diameter, addendum, dedendum and gear ratio.
Option Strict Off
Option Explicit On
Namespace Global.DraviRixSE

Partial Public Class AssyPosition

	'
	' Gets planet assembly note text
	'
	Public Function GetPlanetAssemblyNoteText() As String()

		' Initialize variables
		Dim strReturn() As String = {""}

		Dim o As Object = objComponent
		' Every row label is padded to this width, so the first gear value starts at position 18
		' (zero-based). Although named as the narrow one, this is the larger of the two widths.
		Dim padnar As Short = 18		' Pad length, narrow column
		' Each gear column is this wide, so with the 18-character label the columns start at 18,
		' 30, 42 and 54. PadRight never truncates. A value of exactly 12 characters leaves no gap
		' before the next one, and a longer value pushes every later column to the right.
		Dim padwid As Short = 12 		' Pad length, wide column

		' Gears found in the assembly
		Dim rbase2 As Spur
		' rplnt2 holds the planet in every layout that has one. The four-gear layouts also fill
		' rplnt3 and print rplnt2 under PLANET 1 and rplnt3 under PLANET 2.
		Dim rplnt2 As Spur
		Dim rplnt3 As Spur
		' rritr1 receives the ring gear and rbase2 the sun gear. All four Spur variables start as
		' Nothing, which is what the check after each search relies on to detect a role that was
		' not found.
		Dim rritr1 As Spur

		' The mode decides which Gear_Type values are searched for and how many gear columns are
		' printed. Figure_3, Figure_4 and any mode not listed here fall through to the final
		' Return with the one-element array.
		Select Case Default1.objAssemblyDraviRix.Mode_Planet

			' None 
			Case Options.PlanetMode.None
				' Returns the initial array unchanged: one element holding an empty string, not an
				' empty array, so callers still see a Length of 1.
				Return strReturn

				' Fig2
			Case Options.PlanetMode.Figure_2

				' Search assembly positions
				For Each x As AssyPosition In Default1.objAssemblyDraviRix.colAssyPositions

					' Figure_2 needs a Revolving_Driver planet and a Ring_Gear_Fixed ring. The
					' loop scans the whole collection with no early exit. Each position fills at
					' most one variable, and if two positions share a role, the later one in the
					' collection wins.
					If x.Gear_Type = Spur.GearType.Revolving_Driver Then
						' Option Strict Off lets objComponent be assigned to a Spur variable
						' without an explicit cast, so the conversion is checked only at run time.
						rplnt2 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Ring_Gear_Fixed Then
						rritr1 = x.objComponent
					End If

				Next

				' Exit if gears not found
				If rritr1 Is Nothing Or rplnt2 Is Nothing Then Return strReturn

				' Make the string array 9 lines long
				ReDim Preserve strReturn(8)

				' ReDim Preserve kept the empty element 0, which this row overwrites with the
				' mode's enum name. Only the padded label is passed through CadCase; the appended
				' values are used as ToString returns them.
				strReturn(0) = Default1.CadCase("Planet Mode".PadRight(padnar)) & Default1.objAssemblyDraviRix.Mode_Planet.ToString()
				' The heading row puts RING at 18 and PLANET at 30, the same positions the value
				' rows below use for the ring and the planet.
				strReturn(1) = Default1.CadCase("Gear".PadRight(padnar)) & "RING".PadRight(padwid) & "PLANET"
				' DP and module are shown for the ring only. The label width is CInt(18 + 12 *
				' 0.5) = 24, so the single value starts at 24, halfway into the RING column rather
				' than at its start.
				strReturn(2) = Default1.CadCase("DP, Normal".PadRight(CInt(padnar + padwid * 0.5))) & rritr1.Pitch_Diametral.ToString()
				strReturn(3) = Default1.CadCase("Module, Normal".PadRight(CInt(padnar + padwid * 0.5))) & rritr1.Modular.ToString()
				' Each two-gear row pads the ring value to 12 and appends the planet value. For
				' example, a ring count of 60 becomes "60" plus ten spaces, so the planet count
				' starts at 30 under PLANET.
				strReturn(4) = Default1.CadCase("Number of Teeth".PadRight(padnar)) & rritr1.Number_of_teeth.ToString.PadRight(padwid) & rplnt2.Number_of_teeth.ToString
				strReturn(5) = Default1.CadCase("Pitch Diameter".PadRight(padnar)) & rritr1.Diameter_Pitch.ToString.PadRight(padwid) & rplnt2.Diameter_Pitch.ToString
				strReturn(6) = Default1.CadCase("Addendum".PadRight(padnar)) & rritr1.Addendum.ToString.PadRight(padwid) & rplnt2.Addendum.ToString
				strReturn(7) = Default1.CadCase("Dedendum".PadRight(padnar)) & rritr1.Dedendum.ToString.PadRight(padwid) & rplnt2.Dedendum.ToString
				' The gear ratio is read from the assembly object, not worked out from either
				' gear's values.
				strReturn(8) = Default1.CadCase("Gear Ratio".PadRight(padnar)) & Default1.objAssemblyDraviRix.Gear_Ratio.ToString

				' Fig 1
			Case Options.PlanetMode.Figure_1

				' Search assembly positions
				For Each x As AssyPosition In Default1.objAssemblyDraviRix.colAssyPositions

					' Figure_1 searches for the same Revolving_Driver planet but pairs it with a
					' Sun_Fixed sun instead of a ring. Its rows mirror Figure_2, with the sun in
					' the first gear column.
					If x.Gear_Type = Spur.GearType.Revolving_Driver Then
						rplnt2 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Sun_Fixed Then
						rbase2 = x.objComponent

					End If

				Next

				' Exit if gears not found
				If rbase2 Is Nothing Or rplnt2 Is Nothing Then Return strReturn

				' Make the string array 9 lines long
				ReDim Preserve strReturn(8)

				strReturn(0) = Default1.CadCase("Planet Mode".PadRight(padnar)) & Default1.objAssemblyDraviRix.Mode_Planet.ToString()
				strReturn(1) = Default1.CadCase("Gear".PadRight(padnar)) & "SUN".PadRight(padwid) & "PLANET"
				' DP and module come from the sun here, starting at position 24 as in Figure_2.
				strReturn(2) = Default1.CadCase("DP, Normal".PadRight(CInt(padnar + padwid * 0.5))) & rbase2.Pitch_Diametral.ToString()
				strReturn(3) = Default1.CadCase("Module, Normal".PadRight(CInt(padnar + padwid * 0.5))) & rbase2.Modular.ToString()
				strReturn(4) = Default1.CadCase("Number of Teeth".PadRight(padnar)) & rbase2.Number_of_teeth.ToString.PadRight(padwid) & rplnt2.Number_of_teeth.ToString
				strReturn(5) = Default1.CadCase("Pitch Diameter".PadRight(padnar)) & rbase2.Diameter_Pitch.ToString.PadRight(padwid) & rplnt2.Diameter_Pitch.ToString
				strReturn(6) = Default1.CadCase("Addendum".PadRight(padnar)) & rbase2.Addendum.ToString.PadRight(padwid) & rplnt2.Addendum.ToString
				strReturn(7) = Default1.CadCase("Dedendum".PadRight(padnar)) & rbase2.Dedendum.ToString.PadRight(padwid) & rplnt2.Dedendum.ToString
				strReturn(8) = Default1.CadCase("Gear Ratio".PadRight(padnar)) & Default1.objAssemblyDraviRix.Gear_Ratio.ToString

			' Figures 5 to 8 are four-gear layouts that need a sun, two planets and a ring. If any
			' of the four is missing, the one-element array is returned.
			Case Options.PlanetMode.Figure_5

				' Search assembly positions
				For Each x As AssyPosition In Default1.objAssemblyDraviRix.colAssyPositions

					' Figure_5 roles: a Ring_Gear_Fixed ring, a Sun_Follower sun,
					' Revolving_Follower into rplnt3 and Planet_Revolving_Follower into rplnt2.
					If x.Gear_Type = Spur.GearType.Ring_Gear_Fixed Then
						rritr1 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Revolving_Follower Then
						rplnt3 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Planet_Revolving_Follower Then
						rplnt2 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Sun_Follower Then
						rbase2 = x.objComponent
					End If

				Next

				' Exit if gears not found
				If rritr1 Is Nothing Or rbase2 Is Nothing Or rplnt2 Is Nothing Or rplnt3 Is Nothing Then Return strReturn

				' Make the string array 9 lines long
				ReDim Preserve strReturn(8)

				strReturn(0) = Default1.CadCase("Planet Mode".PadRight(padnar)) & Default1.objAssemblyDraviRix.Mode_Planet.ToString()
				' The headings start at 18, 30, 42 and 54. RING is left unpadded because it is the
				' last column.
				strReturn(1) = Default1.CadCase("Gear".PadRight(padnar)) & "SUN".PadRight(padwid) & "PLANET 1".PadRight(padwid) & "PLANET 2".PadRight(padwid) & "RING".ToString
				' The DP and module rows show two values: the sun's and rplnt3's. The 24-character
				' label puts the sun value at 24, and padding it to 12 + 12 = 24 puts the rplnt3
				' value at 48, the middle of the PLANET 2 column (42 to 53). No DP or module is
				' printed for rplnt2 or the ring.
				strReturn(2) = Default1.CadCase("DP, Normal".PadRight(CInt(padnar + padwid * 0.5))) & rbase2.Pitch_Diametral.ToString.PadRight(padwid + padwid) & rplnt3.Pitch_Diametral.ToString
				strReturn(3) = Default1.CadCase("Module, Normal".PadRight(CInt(padnar + padwid * 0.5))) & rbase2.Modular.ToString.PadRight(padwid + padwid) & rplnt3.Modular.ToString
				' Every value except the ring's is padded to 12, so sun, PLANET 1, PLANET 2 and
				' ring values start at 18, 30, 42 and 54 as long as none reaches 12 characters.
				strReturn(4) = Default1.CadCase("Number of Teeth".PadRight(padnar)) & rbase2.Number_of_teeth.ToString.PadRight(padwid) & rplnt2.Number_of_teeth.ToString.PadRight(padwid) & rplnt3.Number_of_teeth.ToString.PadRight(padwid) & rritr1.Number_of_teeth.ToString
				strReturn(5) = Default1.CadCase("Pitch Diameter".PadRight(padnar)) & rbase2.Diameter_Pitch.ToString.PadRight(padwid) & rplnt2.Diameter_Pitch.ToString.PadRight(padwid) & rplnt3.Diameter_Pitch.ToString.PadRight(padwid) & rritr1.Diameter_Pitch.ToString
				strReturn(6) = Default1.CadCase("Addendum".PadRight(padnar)) & rbase2.Addendum.ToString.PadRight(padwid) & rplnt2.Addendum.ToString.PadRight(padwid) & rplnt3.Addendum.ToString.PadRight(padwid) & rritr1.Addendum.ToString
				strReturn(7) = Default1.CadCase("Dedendum".PadRight(padnar)) & rbase2.Dedendum.ToString.PadRight(padwid) & rplnt2.Dedendum.ToString.PadRight(padwid) & rplnt3.Dedendum.ToString.PadRight(padwid) & rritr1.Dedendum.ToString
				strReturn(8) = Default1.CadCase("Gear Ratio".PadRight(padnar)) & Default1.objAssemblyDraviRix.Gear_Ratio.ToString

			Case Options.PlanetMode.Figure_6

				' Search assembly positions
				For Each x As AssyPosition In Default1.objAssemblyDraviRix.colAssyPositions

					' Figure_6 differs from Figure_5 only in two roles: the ring is a
					' Ring_Gear_Follower and the sun is a Sun_Fixed gear. The planet roles and
					' every output row are built the same way.
					If x.Gear_Type = Spur.GearType.Ring_Gear_Follower Then
						rritr1 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Revolving_Follower Then
						rplnt3 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Planet_Revolving_Follower Then
						rplnt2 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Sun_Fixed Then
						rbase2 = x.objComponent
					End If

				Next

				' Exit if gears not found
				If rritr1 Is Nothing Or rbase2 Is Nothing Or rplnt2 Is Nothing Or rplnt3 Is Nothing Then Return strReturn

				' Make the string array 9 lines long
				ReDim Preserve strReturn(8)

				strReturn(0) = Default1.CadCase("Planet Mode".PadRight(padnar)) & Default1.objAssemblyDraviRix.Mode_Planet.ToString()
				strReturn(1) = Default1.CadCase("Gear".PadRight(padnar)) & "SUN".PadRight(padwid) & "PLANET 1".PadRight(padwid) & "PLANET 2".PadRight(padwid) & "RING".ToString
				strReturn(2) = Default1.CadCase("DP, Normal".PadRight(CInt(padnar + padwid * 0.5))) & rbase2.Pitch_Diametral.ToString.PadRight(padwid + padwid) & rplnt3.Pitch_Diametral.ToString
				strReturn(3) = Default1.CadCase("Module, Normal".PadRight(CInt(padnar + padwid * 0.5))) & rbase2.Modular.ToString.PadRight(padwid + padwid) & rplnt3.Modular.ToString
				strReturn(4) = Default1.CadCase("Number of Teeth".PadRight(padnar)) & rbase2.Number_of_teeth.ToString.PadRight(padwid) & rplnt2.Number_of_teeth.ToString.PadRight(padwid) & rplnt3.Number_of_teeth.ToString.PadRight(padwid) & rritr1.Number_of_teeth.ToString
				strReturn(5) = Default1.CadCase("Pitch Diameter".PadRight(padnar)) & rbase2.Diameter_Pitch.ToString.PadRight(padwid) & rplnt2.Diameter_Pitch.ToString.PadRight(padwid) & rplnt3.Diameter_Pitch.ToString.PadRight(padwid) & rritr1.Diameter_Pitch.ToString
				strReturn(6) = Default1.CadCase("Addendum".PadRight(padnar)) & rbase2.Addendum.ToString.PadRight(padwid) & rplnt2.Addendum.ToString.PadRight(padwid) & rplnt3.Addendum.ToString.PadRight(padwid) & rritr1.Addendum.ToString
				strReturn(7) = Default1.CadCase("Dedendum".PadRight(padnar)) & rbase2.Dedendum.ToString.PadRight(padwid) & rplnt2.Dedendum.ToString.PadRight(padwid) & rplnt3.Dedendum.ToString.PadRight(padwid) & rritr1.Dedendum.ToString
				strReturn(8) = Default1.CadCase("Gear Ratio".PadRight(padnar)) & Default1.objAssemblyDraviRix.Gear_Ratio.ToString

			Case Options.PlanetMode.Figure_7

				' Search assembly positions
				For Each x As AssyPosition In Default1.objAssemblyDraviRix.colAssyPositions

					' Figure_7 looks for a Ring_Gear_Fixed ring and a Sun_Driver sun, with the
					' same planet roles as Figure_5.
					If x.Gear_Type = Spur.GearType.Ring_Gear_Fixed Then
						rritr1 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Revolving_Follower Then
						rplnt3 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Planet_Revolving_Follower Then
						rplnt2 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Sun_Driver Then
						rbase2 = x.objComponent
					End If

				Next

				' Exit if gears not found
				If rritr1 Is Nothing Or rbase2 Is Nothing Or rplnt2 Is Nothing Or rplnt3 Is Nothing Then Return strReturn

				' Make the string array 9 lines long
				ReDim Preserve strReturn(8)

				strReturn(0) = Default1.CadCase("Planet Mode".PadRight(padnar)) & Default1.objAssemblyDraviRix.Mode_Planet.ToString()
				strReturn(1) = Default1.CadCase("Gear".PadRight(padnar)) & "SUN".PadRight(padwid) & "PLANET 1".PadRight(padwid) & "PLANET 2".PadRight(padwid) & "RING".ToString
				strReturn(2) = Default1.CadCase("DP, Normal".PadRight(CInt(padnar + padwid * 0.5))) & rbase2.Pitch_Diametral.ToString.PadRight(padwid + padwid) & rplnt3.Pitch_Diametral.ToString
				strReturn(3) = Default1.CadCase("Module, Normal".PadRight(CInt(padnar + padwid * 0.5))) & rbase2.Modular.ToString.PadRight(padwid + padwid) & rplnt3.Modular.ToString
				strReturn(4) = Default1.CadCase("Number of Teeth".PadRight(padnar)) & rbase2.Number_of_teeth.ToString.PadRight(padwid) & rplnt2.Number_of_teeth.ToString.PadRight(padwid) & rplnt3.Number_of_teeth.ToString.PadRight(padwid) & rritr1.Number_of_teeth.ToString
				strReturn(5) = Default1.CadCase("Pitch Diameter".PadRight(padnar)) & rbase2.Diameter_Pitch.ToString.PadRight(padwid) & rplnt2.Diameter_Pitch.ToString.PadRight(padwid) & rplnt3.Diameter_Pitch.ToString.PadRight(padwid) & rritr1.Diameter_Pitch.ToString
				strReturn(6) = Default1.CadCase("Addendum".PadRight(padnar)) & rbase2.Addendum.ToString.PadRight(padwid) & rplnt2.Addendum.ToString.PadRight(padwid) & rplnt3.Addendum.ToString.PadRight(padwid) & rritr1.Addendum.ToString
				strReturn(7) = Default1.CadCase("Dedendum".PadRight(padnar)) & rbase2.Dedendum.ToString.PadRight(padwid) & rplnt2.Dedendum.ToString.PadRight(padwid) & rplnt3.Dedendum.ToString.PadRight(padwid) & rritr1.Dedendum.ToString
				strReturn(8) = Default1.CadCase("Gear Ratio".PadRight(padnar)) & Default1.objAssemblyDraviRix.Gear_Ratio.ToString

			Case Options.PlanetMode.Figure_8

				' Search assembly positions
				For Each x As AssyPosition In Default1.objAssemblyDraviRix.colAssyPositions

					' Figure_8 looks for a Ring_Gear_Driver ring and a Sun_Fixed sun, and it swaps
					' the planet roles: Planet_Revolving_Follower goes to rplnt3 and
					' Revolving_Follower to rplnt2. As a result, PLANET 1 shows the
					' Revolving_Follower gear, while the DP and module rows, which read rplnt3,
					' show the Planet_Revolving_Follower gear.
					If x.Gear_Type = Spur.GearType.Ring_Gear_Driver Then
						rritr1 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Planet_Revolving_Follower Then
						rplnt3 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Revolving_Follower Then
						rplnt2 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Sun_Fixed Then
						rbase2 = x.objComponent
					End If

				Next

				' Exit if gears not found
				If rritr1 Is Nothing Or rbase2 Is Nothing Or rplnt2 Is Nothing Or rplnt3 Is Nothing Then Return strReturn

				' Make the string array 9 lines long
				ReDim Preserve strReturn(8)

				strReturn(0) = Default1.CadCase("Planet Mode".PadRight(padnar)) & Default1.objAssemblyDraviRix.Mode_Planet.ToString()
				strReturn(1) = Default1.CadCase("Gear".PadRight(padnar)) & "SUN".PadRight(padwid) & "PLANET 1".PadRight(padwid) & "PLANET 2".PadRight(padwid) & "RING".ToString
				' As in the other four-gear layouts, the second DP value starts at 48, under the
				' middle of PLANET 2.
				strReturn(2) = Default1.CadCase("DP, Normal".PadRight(CInt(padnar + padwid * 0.5))) & rbase2.Pitch_Diametral.ToString.PadRight(padwid + padwid) & rplnt3.Pitch_Diametral.ToString
				strReturn(3) = Default1.CadCase("Module, Normal".PadRight(CInt(padnar + padwid * 0.5))) & rbase2.Modular.ToString.PadRight(padwid + padwid) & rplnt3.Modular.ToString
				strReturn(4) = Default1.CadCase("Number of Teeth".PadRight(padnar)) & rbase2.Number_of_teeth.ToString.PadRight(padwid) & rplnt2.Number_of_teeth.ToString.PadRight(padwid) & rplnt3.Number_of_teeth.ToString.PadRight(padwid) & rritr1.Number_of_teeth.ToString
				strReturn(5) = Default1.CadCase("Pitch Diameter".PadRight(padnar)) & rbase2.Diameter_Pitch.ToString.PadRight(padwid) & rplnt2.Diameter_Pitch.ToString.PadRight(padwid) & rplnt3.Diameter_Pitch.ToString.PadRight(padwid) & rritr1.Diameter_Pitch.ToString
				strReturn(6) = Default1.CadCase("Addendum".PadRight(padnar)) & rbase2.Addendum.ToString.PadRight(padwid) & rplnt2.Addendum.ToString.PadRight(padwid) & rplnt3.Addendum.ToString.PadRight(padwid) & rritr1.Addendum.ToString
				strReturn(7) = Default1.CadCase("Dedendum".PadRight(padnar)) & rbase2.Dedendum.ToString.PadRight(padwid) & rplnt2.Dedendum.ToString.PadRight(padwid) & rplnt3.Dedendum.ToString.PadRight(padwid) & rritr1.Dedendum.ToString
				strReturn(8) = Default1.CadCase("Gear Ratio".PadRight(padnar)) & Default1.objAssemblyDraviRix.Gear_Ratio.ToString

			' Figures 9 to 12 are three-gear layouts: a sun, one planet in rplnt2 and a ring, with
			' columns at 18, 30 and 42. rplnt3 is neither searched for nor checked.
			Case Options.PlanetMode.Figure_9

				' Search assembly positions
				For Each x As AssyPosition In Default1.objAssemblyDraviRix.colAssyPositions

					' Figure_9 roles: a Ring_Gear_Follower ring, a Planet_Revolving_Follower
					' planet and a Sun_Fixed sun.
					If x.Gear_Type = Spur.GearType.Ring_Gear_Follower Then
						rritr1 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Planet_Revolving_Follower Then
						rplnt2 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Sun_Fixed Then
						rbase2 = x.objComponent
					End If
				Next

				' Exit if gears not found
				If rritr1 Is Nothing Or rbase2 Is Nothing Or rplnt2 Is Nothing Then Return strReturn

				' Make the string array 9 lines long
				ReDim Preserve strReturn(8)

				strReturn(0) = Default1.CadCase("Planet Mode".PadRight(padnar)) & Default1.objAssemblyDraviRix.Mode_Planet.ToString()
				' The heading row has three columns, and RING, the last, is unpadded.
				strReturn(1) = Default1.CadCase("Gear".PadRight(padnar)) & "SUN".PadRight(padwid) & "PLANET".PadRight(padwid) & "RING".ToString
				' Unlike the two- and four-gear layouts, these DP and module labels are padded to
				' 18 only. The sun's value therefore starts at 18, directly under the SUN heading,
				' and it is the only gear whose DP and module are printed.
				strReturn(2) = Default1.CadCase("DP, Normal".PadRight(padnar)) & rbase2.Pitch_Diametral.ToString
				strReturn(3) = Default1.CadCase("Module, Normal".PadRight(padnar)) & rbase2.Modular.ToString
				' Three-gear rows pad the sun and planet values to 12 and append the ring value,
				' so the ring values start at 42.
				strReturn(4) = Default1.CadCase("Number of Teeth".PadRight(padnar)) & rbase2.Number_of_teeth.ToString.PadRight(padwid) & rplnt2.Number_of_teeth.ToString.PadRight(padwid) & rritr1.Number_of_teeth.ToString
				strReturn(5) = Default1.CadCase("Pitch Diameter".PadRight(padnar)) & rbase2.Diameter_Pitch.ToString.PadRight(padwid) & rplnt2.Diameter_Pitch.ToString.PadRight(padwid) & rritr1.Diameter_Pitch.ToString
				strReturn(6) = Default1.CadCase("Addendum".PadRight(padnar)) & rbase2.Addendum.ToString.PadRight(padwid) & rplnt2.Addendum.ToString.PadRight(padwid) & rritr1.Addendum.ToString
				strReturn(7) = Default1.CadCase("Dedendum".PadRight(padnar)) & rbase2.Dedendum.ToString.PadRight(padwid) & rplnt2.Dedendum.ToString.PadRight(padwid) & rritr1.Dedendum.ToString
				strReturn(8) = Default1.CadCase("Gear Ratio".PadRight(padnar)) & Default1.objAssemblyDraviRix.Gear_Ratio.ToString

			Case Options.PlanetMode.Figure_10

				' Search assembly positions
				For Each x As AssyPosition In Default1.objAssemblyDraviRix.colAssyPositions

					' Figure_10 roles: a Ring_Gear_Fixed ring, a Planet_Revolving_Follower planet
					' and a Sun_Driver sun.
					If x.Gear_Type = Spur.GearType.Ring_Gear_Fixed Then
						rritr1 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Planet_Revolving_Follower Then
						rplnt2 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Sun_Driver Then
						rbase2 = x.objComponent
					End If
				Next

				' Exit if gears not found
				If rritr1 Is Nothing Or rbase2 Is Nothing Or rplnt2 Is Nothing Then Return strReturn

				' Make the string array 9 lines long
				ReDim Preserve strReturn(8)

				strReturn(0) = Default1.CadCase("Planet Mode".PadRight(padnar)) & Default1.objAssemblyDraviRix.Mode_Planet.ToString()
				strReturn(1) = Default1.CadCase("Gear".PadRight(padnar)) & "SUN".PadRight(padwid) & "PLANET".PadRight(padwid) & "RING".ToString
				' DP and module again come from the sun alone, starting at 18.
				strReturn(2) = Default1.CadCase("DP, Normal".PadRight(padnar)) & rbase2.Pitch_Diametral.ToString
				strReturn(3) = Default1.CadCase("Module, Normal".PadRight(padnar)) & rbase2.Modular.ToString
				strReturn(4) = Default1.CadCase("Number of Teeth".PadRight(padnar)) & rbase2.Number_of_teeth.ToString.PadRight(padwid) & rplnt2.Number_of_teeth.ToString.PadRight(padwid) & rritr1.Number_of_teeth.ToString
				strReturn(5) = Default1.CadCase("Pitch Diameter".PadRight(padnar)) & rbase2.Diameter_Pitch.ToString.PadRight(padwid) & rplnt2.Diameter_Pitch.ToString.PadRight(padwid) & rritr1.Diameter_Pitch.ToString
				strReturn(6) = Default1.CadCase("Addendum".PadRight(padnar)) & rbase2.Addendum.ToString.PadRight(padwid) & rplnt2.Addendum.ToString.PadRight(padwid) & rritr1.Addendum.ToString
				strReturn(7) = Default1.CadCase("Dedendum".PadRight(padnar)) & rbase2.Dedendum.ToString.PadRight(padwid) & rplnt2.Dedendum.ToString.PadRight(padwid) & rritr1.Dedendum.ToString
				strReturn(8) = Default1.CadCase("Gear Ratio".PadRight(padnar)) & Default1.objAssemblyDraviRix.Gear_Ratio.ToString

			Case Options.PlanetMode.Figure_11

				' Search assembly positions
				For Each x As AssyPosition In Default1.objAssemblyDraviRix.colAssyPositions
					' Figure_11 uses the same ring and sun roles as Figure_8 (Ring_Gear_Driver and
					' Sun_Fixed) but only one planet, a Planet_Revolving_Follower.
					If x.Gear_Type = Spur.GearType.Ring_Gear_Driver Then
						rritr1 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Planet_Revolving_Follower Then
						rplnt2 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Sun_Fixed Then
						rbase2 = x.objComponent
					End If
				Next

				' Exit if gears not found
				If rritr1 Is Nothing Or rbase2 Is Nothing Or rplnt2 Is Nothing Then Return strReturn

				' Make the string array 9 lines long
				ReDim Preserve strReturn(8)

				strReturn(0) = Default1.CadCase("Planet Mode".PadRight(padnar)) & Default1.objAssemblyDraviRix.Mode_Planet.ToString()
				strReturn(1) = Default1.CadCase("Gear".PadRight(padnar)) & "SUN".PadRight(padwid) & "PLANET".PadRight(padwid) & "RING".ToString
				strReturn(2) = Default1.CadCase("DP, Normal".PadRight(padnar)) & rbase2.Pitch_Diametral.ToString
				strReturn(3) = Default1.CadCase("Module, Normal".PadRight(padnar)) & rbase2.Modular.ToString
				strReturn(4) = Default1.CadCase("Number of Teeth".PadRight(padnar)) & rbase2.Number_of_teeth.ToString.PadRight(padwid) & rplnt2.Number_of_teeth.ToString.PadRight(padwid) & rritr1.Number_of_teeth.ToString
				strReturn(5) = Default1.CadCase("Pitch Diameter".PadRight(padnar)) & rbase2.Diameter_Pitch.ToString.PadRight(padwid) & rplnt2.Diameter_Pitch.ToString.PadRight(padwid) & rritr1.Diameter_Pitch.ToString
				strReturn(6) = Default1.CadCase("Addendum".PadRight(padnar)) & rbase2.Addendum.ToString.PadRight(padwid) & rplnt2.Addendum.ToString.PadRight(padwid) & rritr1.Addendum.ToString
				strReturn(7) = Default1.CadCase("Dedendum".PadRight(padnar)) & rbase2.Dedendum.ToString.PadRight(padwid) & rplnt2.Dedendum.ToString.PadRight(padwid) & rritr1.Dedendum.ToString
				strReturn(8) = Default1.CadCase("Gear Ratio".PadRight(padnar)) & Default1.objAssemblyDraviRix.Gear_Ratio.ToString

			Case Options.PlanetMode.Figure_12

				' Search assembly positions
				For Each x As AssyPosition In Default1.objAssemblyDraviRix.colAssyPositions
					' Figure_12 takes its planet from a Revolving_Driver position rather than a
					' Planet_Revolving_Follower, together with a Ring_Gear_Fixed ring and a
					' Sun_Follower sun.
					If x.Gear_Type = Spur.GearType.Ring_Gear_Fixed Then
						rritr1 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Revolving_Driver Then
						rplnt2 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Sun_Follower Then
						rbase2 = x.objComponent
					End If
				Next

				' Exit if gears not found
				If rritr1 Is Nothing Or rbase2 Is Nothing Or rplnt2 Is Nothing Then Return strReturn

				' Make the string array 9 lines long
				ReDim Preserve strReturn(8)

				strReturn(0) = Default1.CadCase("Planet Mode".PadRight(padnar)) & Default1.objAssemblyDraviRix.Mode_Planet.ToString()
				strReturn(1) = Default1.CadCase("Gear".PadRight(padnar)) & "SUN".PadRight(padwid) & "PLANET".PadRight(padwid) & "RING".ToString
				' DP and module come from the sun only, starting at 18 under SUN.
				strReturn(2) = Default1.CadCase("DP, Normal".PadRight(padnar)) & rbase2.Pitch_Diametral.ToString
				strReturn(3) = Default1.CadCase("Module, Normal".PadRight(padnar)) & rbase2.Modular.ToString
				strReturn(4) = Default1.CadCase("Number of Teeth".PadRight(padnar)) & rbase2.Number_of_teeth.ToString.PadRight(padwid) & rplnt2.Number_of_teeth.ToString.PadRight(padwid) & rritr1.Number_of_teeth.ToString
				strReturn(5) = Default1.CadCase("Pitch Diameter".PadRight(padnar)) & rbase2.Diameter_Pitch.ToString.PadRight(padwid) & rplnt2.Diameter_Pitch.ToString.PadRight(padwid) & rritr1.Diameter_Pitch.ToString
				strReturn(6) = Default1.CadCase("Addendum".PadRight(padnar)) & rbase2.Addendum.ToString.PadRight(padwid) & rplnt2.Addendum.ToString.PadRight(padwid) & rritr1.Addendum.ToString
				strReturn(7) = Default1.CadCase("Dedendum".PadRight(padnar)) & rbase2.Dedendum.ToString.PadRight(padwid) & rplnt2.Dedendum.ToString.PadRight(padwid) & rritr1.Dedendum.ToString
				strReturn(8) = Default1.CadCase("Gear Ratio".PadRight(padnar)) & Default1.objAssemblyDraviRix.Gear_Ratio.ToString

			' Figure_30 searches the same two roles as Figure_2 and builds the same rows. Only row
			' 0 differs, because it prints the mode name.
			Case Options.PlanetMode.Figure_30

				' Search assembly positions
				For Each x As AssyPosition In Default1.objAssemblyDraviRix.colAssyPositions
					If x.Gear_Type = Spur.GearType.Revolving_Driver Then
						rplnt2 = x.objComponent
					ElseIf x.Gear_Type = Spur.GearType.Ring_Gear_Fixed Then
						rritr1 = x.objComponent
					End If
				Next

				' Exit if gears not found
				If rritr1 Is Nothing Or rplnt2 Is Nothing Then Return strReturn

				' Make the string array 9 lines long
				ReDim Preserve strReturn(8)

				strReturn(0) = Default1.CadCase("Planet Mode".PadRight(padnar)) & Default1.objAssemblyDraviRix.Mode_Planet.ToString()
				strReturn(1) = Default1.CadCase("Gear".PadRight(padnar)) & "RING".PadRight(padwid) & "PLANET"
				' The ring's DP and module start at 24, halfway into the RING column, as in
				' Figure_2.
				strReturn(2) = Default1.CadCase("DP, Normal".PadRight(CInt(padnar + padwid * 0.5))) & rritr1.Pitch_Diametral.ToString()
				strReturn(3) = Default1.CadCase("Module, Normal".PadRight(CInt(padnar + padwid * 0.5))) & rritr1.Modular.ToString()
				strReturn(4) = Default1.CadCase("Number of Teeth".PadRight(padnar)) & rritr1.Number_of_teeth.ToString.PadRight(padwid) & rplnt2.Number_of_teeth.ToString
				strReturn(5) = Default1.CadCase("Pitch Diameter".PadRight(padnar)) & rritr1.Diameter_Pitch.ToString.PadRight(padwid) & rplnt2.Diameter_Pitch.ToString
				strReturn(6) = Default1.CadCase("Addendum".PadRight(padnar)) & rritr1.Addendum.ToString.PadRight(padwid) & rplnt2.Addendum.ToString
				strReturn(7) = Default1.CadCase("Dedendum".PadRight(padnar)) & rritr1.Dedendum.ToString.PadRight(padwid) & rplnt2.Dedendum.ToString
				strReturn(8) = Default1.CadCase("Gear Ratio".PadRight(padnar)) & Default1.objAssemblyDraviRix.Gear_Ratio.ToString

			' Figure_3 and Figure_4 have empty bodies, so they keep the one empty element and
			' reach the final Return.
			Case Options.PlanetMode.Figure_3

			Case Options.PlanetMode.Figure_4

		End Select

		' This is the shared exit for every case that does not return early. It returns nine lines
		' when a figure's gears were all found, and the initial one-element array otherwise.
		Return strReturn
	End Function

End Class
End Namespace
