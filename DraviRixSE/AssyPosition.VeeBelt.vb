' Lets a user enter and view a vee belt's length and center distance as unit-formatted text for a
' belt pulley mated to a parent belt pulley. Both text properties share one stored number,
' dblCenterDistanceVeeBelt. Vee_Belt_Length's getter turns that number and the two pitch diameters
' into a belt length, and its setter solves the same formula backward to store a center distance.
' Center_Distance_BeltPulley reads and writes the stored number directly.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Namespace Global.DraviRixSE

Partial Public Class AssyPosition

#Region "Belt Pulley - only"

    '''     Currently this defines only the length of a belt for this component and its parent. This is necessary
    '''   if the parent and child belt pulleys have different diameters, requiring some iteration to determine the
    '''     appropriate center distance. However, if two belt pulleys are the same size, simply enter the value
    '''                 for center distance between the two belt pulleys directly.
    <Category("Belt Pulley"),
    Description("Currently this defines only the length of a belt for this component and its parent.")>
    Public Property Vee_Belt_Length As String

        Get
            Dim blnSuccess As Boolean
            If TypeOf objComponent Is BeltPulley Then
                Dim objBeltPulley As BeltPulley = objComponent
                Dim objParent As AssyPosition = objParentAssyPosition
                Dim objParentBeltPulleyCastObj As Object = objComponentParent

                If TypeOf objParentBeltPulleyCastObj Is BeltPulley Then
                    Dim objParentBeltPulley As BeltPulley = objParentBeltPulleyCastObj
                    If Me.intMateType = MateType.Belt_or_Chain Then
                        Dim dblCenterDistance As Single
                        ' With no center distance stored, the result is only the circumference of
                        ' this pulley's pitch circle.
                        If dblCenterDistanceVeeBelt = 0 Then
                            dblCenterDistance = objBeltPulley.dblPitchDiameter * Math.PI
                        Else
                            ' from Machinery's Handbook or other mechanical engineering reference
                            dblCenterDistance = 2 * Me.dblCenterDistanceVeeBelt +
                                            ((Math.PI / 2) *
                                            (objBeltPulley.dblPitchDiameter +
                                             (objParentBeltPulley.dblPitchDiameter / objParentBeltPulley.Inch * objBeltPulley.Inch)) +
                                             (Math.Pow((objBeltPulley.dblPitchDiameter - (objParentBeltPulley.dblPitchDiameter / objParentBeltPulley.Inch * objBeltPulley.Inch)), 2)) / (4 * dblCenterDistanceVeeBelt)
                                            )
                        End If
                        ' The units text is appended to the format pattern, so the value shows
                        ' three decimals followed by the units.
                        Return Format(dblCenterDistance, "0.000" & Me.LengthUnits)
                    Else
                        Return "Mate type is not a Belt type."
                    End If ' belt type
                Else
                    Return "Parent mate is not a belt pulley."
                End If ' parent mate is belt pulley
            Else
                Return "n/a"
            End If

        End Get

        Set(value As String)

            Dim dblTemp As Double
            Dim blnSuccess As Boolean
            ' The value is stored only when parsing succeeds; otherwise the setter changes
            ' nothing.
            Default1.ExtractLinearValue(value, dblTemp, 4, Me.LengthUnits, blnSuccess)
            If blnSuccess Then
                If TypeOf objComponent Is BeltPulley Then
                    Dim objBeltPulley As BeltPulley = objComponent
                    Dim objParent As AssyPosition = objParentAssyPosition
                    Dim objParentBeltPulleyCastObj As Object = objComponentParent

                    If TypeOf objParentBeltPulleyCastObj Is BeltPulley Then
                        If Me.intMateType = MateType.Belt_or_Chain Then
                            Dim dblChild As Double = objBeltPulley.dblPitchDiameter
                            ' The parent's diameter is late-bound through Object and scaled by the
                            ' ratio of the child's Inch to the parent's Inch, so both diameters
                            ' share the child's scale.
                            Dim dblParent As Double = objParentBeltPulleyCastObj.dblPitchDiameter / objParentBeltPulleyCastObj.Inch * objBeltPulley.Inch
                            Dim dblC2D As Double = dblTemp
                            ' b = L − π(D+d)/2 is the part of the length still owed to the center
                            ' distance.
                            Dim dblSimDist As Double = (dblC2D - (Math.PI * (dblChild + dblParent) / 2))
                            Dim dblCenterDistance As Double
                            ' This is the larger root of 8C² − 4bC + (D−d)² = 0, which is C = (b +
                            ' √(b² − 2(D−d)²))/4. With child 4, parent 8 and L 39.250, b is 20.4,
                            ' the root is 19.6 and C is 10. If the length is too short for the
                            ' diameters, the root's argument goes negative and NaN is stored.
                            dblCenterDistance = (dblSimDist + Math.Sqrt(Math.Pow(dblSimDist, 2) - (2 * Math.Pow(dblParent - dblChild, 2)))) / 4
                            Me.dblCenterDistanceVeeBelt = dblCenterDistance

                        End If
                    Else
                        ' When the parent is not a belt pulley, the stored center distance is
                        ' reset. When the mate type is wrong, it is left as it was.
                        Me.dblCenterDistanceVeeBelt = 0
                    End If
                End If
            End If
        End Set
    End Property

    '''   The distance between the centers of a pair of belt pulleys.
    <Category("Belt Pulley"),
    Description("The distance between the centers of a pair of belt pulleys.")>
    Public Property Center_Distance_BeltPulley As String

        Get
            Dim blnSuccess As Boolean
            If TypeOf objComponent Is BeltPulley Then
                If Me.intMateType = MateType.Belt_or_Chain Then
                    Return Format(dblCenterDistanceVeeBelt, strDecimals & Me.LengthUnits)
                Else
                    Return "Mate type is not a Belt type."
                End If
            Else
                Return "n/a"
            End If

        End Get

        Set(value As String)
            Dim dblTemp As Double
            Dim blnSuccess As Boolean
            Default1.ExtractLinearValue(value, dblTemp, 4, Me.LengthUnits, blnSuccess)
            If blnSuccess Then
                ' The parsed value is stored with no check of the component or mate type, unlike
                ' the belt length setter.
                dblCenterDistanceVeeBelt = dblTemp
            End If
        End Set
    End Property

    ''' <summary>
    ''' This numeric value is hidden from the property grid and is the shared state behind both text
    ''' properties.
    ''' </summary>
    <Browsable(False)>
    Public Property dblCenterDistanceVeeBelt As Double
        Get
            Return m_dblCenterDistanceVeeBelt
        End Get
        Set(value As Double)
            m_dblCenterDistanceVeeBelt = value
        End Set
    End Property

#End Region

End Class
End Namespace
