' Stand-in for the Solid Edge API (namespaces SolidEdgePart and SolidEdgeFrameworkSupport, and the SEconst constants):
' only the types and members the C# part DalnoNexSE (DalnoNexSE/CadRoutines.cs) calls. Not the real product.
' It keeps what the code makes: profiles with their 2D lines and patterns, revolve axes, and the features of the
' model (revolved and extruded protrusions and cutouts, patterns), and which 2D lines are construction geometry
' (Profile.ToggleConstruction; construction lines take no part in the closed-profile check). PartDocument.ToString
' gives it all as plain text, one line per item. Collections are 1-based; Item is a method (as in the COM API), also
' the default member.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.Reflection
Imports System.Text

''' The Solid Edge constants the code names. The values are the stand-in's own.
Public NotInheritable Class SEconst
    ''' Profile validation: the profile must be closed.
    Public Const igClosed As Integer = 1
    ''' Side constant passed to a revolved cutout; the code also passes it as a validation criterion, where it asks for no closure.
    Public Const igLineEnd As SolidEdgePart.FeaturePropertyConstants = CType(2, SolidEdgePart.FeaturePropertyConstants)

    Private Sub New()
    End Sub
End Class

Namespace SolidEdgeFrameworkSupport

    ''' The code only casts numbers to this type.
    Public Enum Geom2dOrientationConstants
        igGeom2dOrientationCounterClockwise = 0
    End Enum

    ''' The code only casts numbers to this type.
    Public Enum PatternOffsetTypeConstants
        igPatternOffsetUnspecified = 0
    End Enum

    Friend Module Fmt
        Friend Function N(ByVal obj As Object) As String
            If obj Is Nothing OrElse TypeOf obj Is System.Reflection.Missing Then Return "-"
            If TypeOf obj Is Double OrElse TypeOf obj Is Single Then Return Math.Round(CDbl(obj), 9).ToString("0.#########", CultureInfo.InvariantCulture)
            Return Convert.ToString(obj, CultureInfo.InvariantCulture)
        End Function
    End Module

End Namespace

Namespace SolidEdgePart

    ''' The code only casts numbers to this type.
    Public Enum FeaturePropertyConstants
        igUnspecified = 0
    End Enum

    ''' The code only casts numbers to this type.
    Public Enum PatternTypeConstants
        seFastPattern = 0
    End Enum

    ''' A 1-based list whose Item method is the default member.
    <DefaultMember("Item")>
    Public Class ItemList(Of T As Class)
        Friend ReadOnly Items As New List(Of T)

        Public Function Item(ByVal Index As Object) As T
            Return Items(CInt(Index) - 1)
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property
    End Class

    ''' A part: the three base planes (1 Top, 2 Right, 3 Front), profile sets and models.
    Public Class PartDocument
        Public ReadOnly Property RefPlanes As New RefPlanes()
        Public ReadOnly Property ProfileSets As New ProfileSets()
        Public ReadOnly Property Models As New Models()

        Public Sub New()
        End Sub

        ''' Everything the part holds, as plain text.
        Public Overrides Function ToString() As String
            Dim sb As New StringBuilder("document part" & vbCrLf)
            Dim i As Integer = 0
            For Each objSet As ProfileSet In ProfileSets.Items
                For Each objProfile As Profile In objSet.Profiles.Items
                    objProfile.WriteText(sb)
                Next
            Next
            For Each objModel As Model In Models.Items
                i += 1
                sb.Append("model ").Append(i).Append(vbCrLf)
                For Each objFeature As Feature In objModel.All
                    sb.Append("  feature ").Append(objFeature.Name).Append(" ").Append(objFeature.Text).Append(vbCrLf)
                Next
            Next
            Return sb.ToString()
        End Function
    End Class

    Public Class RefPlane
        Public Property Name As String
    End Class

    Public Class RefPlanes
        Inherits ItemList(Of RefPlane)

        Friend Sub New()
            Items.Add(New RefPlane With {.Name = "Top"})
            Items.Add(New RefPlane With {.Name = "Right"})
            Items.Add(New RefPlane With {.Name = "Front"})
        End Sub
    End Class

    Public Class ProfileSet
        Public ReadOnly Property Profiles As New Profiles()
    End Class

    Public Class ProfileSets
        Inherits ItemList(Of ProfileSet)

        Public Function Add() As ProfileSet
            Dim objSet As New ProfileSet()
            Items.Add(objSet)
            Return objSet
        End Function
    End Class

    Public Class Profiles
        Inherits ItemList(Of Profile)
        Private m_intMade As Integer

        Public Function Add(ByVal pRefPlaneDisp As Object) As Profile
            m_intMade += 1
            Dim objProfile As New Profile(CType(pRefPlaneDisp, RefPlane))
            Items.Add(objProfile)
            Return objProfile
        End Function
    End Class

    Public Class Line2d
        Friend X1 As Double, Y1 As Double, X2 As Double, Y2 As Double
        Friend Construction As Boolean
        Public Property Name As String
        ''' The Lines2d collection that holds the line.
        Public Property Parent As Object
    End Class

    Public Class Lines2d
        Inherits ItemList(Of Line2d)
        ''' The Profile that holds the collection.
        Public ReadOnly Property Parent As Object

        Friend Sub New(ByVal objProfile As Profile)
            Parent = objProfile
        End Sub

        Public Function AddBy2Points(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Line2d
            Dim objLine As New Line2d With {.X1 = x1, .Y1 = y1, .X2 = x2, .Y2 = y2, .Name = "Line2d_" & (Items.Count + 1), .Parent = Me}
            Items.Add(objLine)
            Return objLine
        End Function
    End Class

    Public Class RefAxis
        Friend Line As Line2d
    End Class

    Public Class CircularPatterns2d
        Friend ReadOnly Items As New List(Of String)

        Public Function AddByArc(ByVal XCenter As Double, ByVal YCenter As Double, ByVal XStart As Double, ByVal Radius As Double, ByVal Angle As Double,
                                 ByVal Orientation As SolidEdgeFrameworkSupport.Geom2dOrientationConstants,
                                 ByVal OffsetType As SolidEdgeFrameworkSupport.PatternOffsetTypeConstants, ByVal Count As Integer, ByVal Spacing As Double) As Object
            Items.Add("circular-pattern center=(" & Profile.Fmt(XCenter) & "," & Profile.Fmt(YCenter) & ") radius=" & Profile.Fmt(Radius) & " angle=" & Profile.Fmt(Angle) &
                      " count=" & Count & " spacing=" & Profile.Fmt(Spacing) & " orientation=" & CInt(Orientation) & " offset=" & CInt(OffsetType))
            ' The pattern is stored only as a line of text and no object is returned, unlike Solid
            ' Edge, where AddByArc returns the new 2D circular pattern object; callers here get
            ' Nothing.
            Return Nothing
        End Function
    End Class

    Public Class RectangularPatterns2d
        Friend ReadOnly Items As New List(Of String)

        Public Function Add(ByVal OriginX As Double, ByVal OriginY As Double, ByVal Width As Double, ByVal Height As Double, ByVal Angle As Double,
                            ByVal OffsetType As SolidEdgeFrameworkSupport.PatternOffsetTypeConstants, ByVal XCount As Integer, ByVal YCount As Integer,
                            ByVal XSpace As Double, ByVal YSpace As Double, Optional ByVal ReferencePoint As Object = Nothing,
                            Optional ByVal ReferencePointX As Object = Nothing, Optional ByVal ReferencePointY As Object = Nothing,
                            Optional ByVal Transform As Object = Nothing) As Object
            Items.Add("rectangular-pattern origin=(" & Profile.Fmt(OriginX) & "," & Profile.Fmt(OriginY) & ") size=" & Profile.Fmt(Width) & "x" & Profile.Fmt(Height) & " angle=" & Profile.Fmt(Angle) &
                      " count=" & XCount & "x" & YCount & " spacing=" & Profile.Fmt(XSpace) & "x" & Profile.Fmt(YSpace) & " offset=" & CInt(OffsetType))
            ' The pattern is kept only as text and Nothing is returned, unlike Solid Edge, where
            ' Add returns the new 2D rectangular pattern object.
            Return Nothing
        End Function
    End Class

    ''' A 2D profile on a reference plane.
    Public Class Profile
        Friend ReadOnly Plane As RefPlane
        Public Property Visible As Boolean = True
        Public ReadOnly Property Lines2d As Lines2d
        Public ReadOnly Property CircularPatterns2d As New CircularPatterns2d()
        Public ReadOnly Property RectangularPatterns2d As New RectangularPatterns2d()
        Friend Axis As RefAxis
        Friend Status As String = "open"

        Friend Sub New(ByVal objPlane As RefPlane)
            Plane = objPlane
            Lines2d = New Lines2d(Me)
        End Sub

        ''' Turns a 2D element of this profile from normal geometry into construction geometry, or back.
        Public Sub ToggleConstruction(ByVal pGraphicObject As Object)
            Dim objLine As Line2d = TryCast(pGraphicObject, Line2d)
            If objLine Is Nothing OrElse Not Lines2d.Items.Contains(objLine) Then Throw New ArgumentException("Not a 2D element of this profile.")
            objLine.Construction = Not objLine.Construction
        End Sub

        Public Function SetAxisOfRevolution(ByVal lineforaxis As Object) As RefAxis
            Axis = New RefAxis With {.Line = CType(lineforaxis, Line2d)}
            Return Axis
        End Function

        ''' Closes the profile for use; 0 when it passes the check (igClosed asks that every line end meets another), else 1.
        Public Function [End](ByVal ValidationCriteria As Object) As Integer
            If Convert.ToInt32(ValidationCriteria) = SEconst.igClosed AndAlso Not IsClosed() Then Status = "failed" : Return 1
            Status = "ended"
            Return 0
        End Function

        Private Function IsClosed() As Boolean
            Dim colEnds As New Dictionary(Of String, Integer)
            Dim intLines As Integer = 0
            For Each objLine As Line2d In Lines2d.Items
                If Axis IsNot Nothing AndAlso objLine Is Axis.Line Then Continue For
                If objLine.Construction Then Continue For
                intLines += 1
                For Each strKey As String In {Fmt(Math.Round(objLine.X1, 7)) & "," & Fmt(Math.Round(objLine.Y1, 7)), Fmt(Math.Round(objLine.X2, 7)) & "," & Fmt(Math.Round(objLine.Y2, 7))}
                    colEnds(strKey) = If(colEnds.ContainsKey(strKey), colEnds(strKey), 0) + 1
                Next
            Next
            If intLines = 0 Then Return False
            For Each intCount As Integer In colEnds.Values
                If intCount Mod 2 <> 0 Then Return False
            Next
            Return True
        End Function

        Friend Sub WriteText(ByVal sb As StringBuilder)
            sb.Append("profile on ").Append(Plane.Name).Append(" ").Append(Status).Append(If(Visible, "", " hidden")).Append(vbCrLf)
            For Each objLine As Line2d In Lines2d.Items
                sb.Append("  line (").Append(Fmt(objLine.X1)).Append(",").Append(Fmt(objLine.Y1)).Append(")-(").Append(Fmt(objLine.X2)).Append(",").Append(Fmt(objLine.Y2)).Append(")")
                sb.Append(If(objLine.Construction, " construction", "")).Append(If(Axis IsNot Nothing AndAlso Axis.Line Is objLine, " axis", "")).Append(vbCrLf)
            Next
            For Each strText As String In CircularPatterns2d.Items
                sb.Append("  ").Append(strText).Append(vbCrLf)
            Next
            For Each strText As String In RectangularPatterns2d.Items
                sb.Append("  ").Append(strText).Append(vbCrLf)
            Next
        End Sub

        Friend Shared Function Fmt(ByVal dbl As Double) As String
            Return SolidEdgeFrameworkSupport.Fmt.N(dbl)
        End Function
    End Class

    ''' What every feature has: a name and one line of text.
    Public MustInherit Class Feature
        Public Property Name As String
        Friend Text As String
    End Class

    Public Class RevolvedProtrusion
        Inherits Feature
    End Class

    Public Class RevolvedCutout
        Inherits Feature
    End Class

    Public Class ExtrudedProtrusion
        Inherits Feature
    End Class

    Public Class ExtrudedCutout
        Inherits Feature
    End Class

    Public Class Pattern
        Inherits Feature
    End Class

    ''' The solid and its features in the order made.
    Public Class Model
        Friend ReadOnly All As New List(Of Feature)
        Public ReadOnly Property RevolvedProtrusions As New FeatureList(Of RevolvedProtrusion)(Me, "RevolvedProtrusion")
        Public ReadOnly Property ExtrudedCutouts As New ExtrudedCutouts(Me)
        Public ReadOnly Property RevolvedCutouts As New RevolvedCutouts(Me)
        Public ReadOnly Property Patterns As New Patterns(Me)

        Friend Function Add(Of T As {Feature, New})(ByVal strBase As String, ByVal strText As String) As T
            Dim n As Integer = All.FindAll(Function(f) TypeOf f Is T).Count + 1
            Dim objFeature As New T With {.Name = strBase & "_" & n, .Text = strText}
            All.Add(objFeature)
            Return objFeature
        End Function

        Friend Shared Function ProfilesText(ByVal objProfiles As Array) As String
            Dim colNames As New List(Of String)
            For Each obj As Object In objProfiles
                If TypeOf obj Is Profile Then colNames.Add("profile on " & CType(obj, Profile).Plane.Name)
            Next
            Return String.Join(",", colNames)
        End Function

        Friend Shared Sub CheckEnded(ByVal objProfile As Profile)
            If objProfile Is Nothing OrElse objProfile.Status <> "ended" Then Throw New ArgumentException("The profile has not been ended (validated).")
        End Sub
    End Class

    <DefaultMember("Item")>
    Public Class FeatureList(Of T As Feature)
        Private ReadOnly m_objModel As Model

        Friend Sub New(ByVal objModel As Model, ByVal strKind As String)
            m_objModel = objModel
        End Sub

        Public Function Item(ByVal Index As Object) As T
            Return m_objModel.All.FindAll(Function(f) TypeOf f Is T)(CInt(Index) - 1)
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return m_objModel.All.FindAll(Function(f) TypeOf f Is T).Count
            End Get
        End Property
    End Class

    Public Class ExtrudedCutouts
        Inherits FeatureList(Of ExtrudedCutout)
        Private ReadOnly m_objModel As Model

        Friend Sub New(ByVal objModel As Model)
            MyBase.New(objModel, "ExtrudedCutout")
            m_objModel = objModel
        End Sub

        Public Function AddFinite(ByVal Profile As Profile, ByVal ProfileSide As FeaturePropertyConstants, ByVal ProfilePlaneSide As FeaturePropertyConstants, ByVal Depth As Double) As ExtrudedCutout
            Model.CheckEnded(Profile)
            Return m_objModel.Add(Of ExtrudedCutout)("ExtrudedCutout", "extruded-cutout finite depth=" & Profile.Fmt(Depth) & " side=" & CInt(ProfileSide) & " direction=" & CInt(ProfilePlaneSide) & " profile on " & Profile.Plane.Name)
        End Function

        Public Function AddThroughAll(ByVal Profile As Profile, ByVal ProfileSide As FeaturePropertyConstants, ByVal ProfilePlaneSide As FeaturePropertyConstants) As ExtrudedCutout
            Model.CheckEnded(Profile)
            Return m_objModel.Add(Of ExtrudedCutout)("ExtrudedCutout", "extruded-cutout through-all side=" & CInt(ProfileSide) & " direction=" & CInt(ProfilePlaneSide) & " profile on " & Profile.Plane.Name)
        End Function
    End Class

    Public Class RevolvedCutouts
        Inherits FeatureList(Of RevolvedCutout)
        Private ReadOnly m_objModel As Model

        Friend Sub New(ByVal objModel As Model)
            MyBase.New(objModel, "RevolvedCutout")
            m_objModel = objModel
        End Sub

        Public Function AddFinite(ByVal Profile As Profile, ByVal RefAxis As RefAxis, ByVal ProfileSide As FeaturePropertyConstants, ByVal ProfilePlaneSide As FeaturePropertyConstants, ByVal AngleOrDistance As Double) As RevolvedCutout
            Model.CheckEnded(Profile)
            If RefAxis Is Nothing Then Throw New ArgumentNullException("RefAxis")
            Return m_objModel.Add(Of RevolvedCutout)("RevolvedCutout", "revolved-cutout angle=" & Profile.Fmt(AngleOrDistance) & " side=" & CInt(ProfileSide) & " planeside=" & CInt(ProfilePlaneSide) & " profile on " & Profile.Plane.Name)
        End Function
    End Class

    Public Class Patterns
        Inherits FeatureList(Of Pattern)
        Private ReadOnly m_objModel As Model

        Friend Sub New(ByVal objModel As Model)
            MyBase.New(objModel, "Pattern")
            m_objModel = objModel
        End Sub

        ''' Repeats the features given (their count from NumberOfFeatures) along the pattern profile.
        Public Function Add(ByVal NumberOfFeatures As Integer, ByRef FeatureArray As Array, ByVal Profile As Profile, ByVal PatternType As PatternTypeConstants) As Pattern
            Dim colNames As New List(Of String)
            For i As Integer = 0 To Math.Min(NumberOfFeatures, FeatureArray.Length) - 1
                Dim objFeature As Feature = TryCast(FeatureArray.GetValue(i), Feature)
                If objFeature Is Nothing Then Throw New ArgumentException("Not a feature.")
                colNames.Add(objFeature.Name)
            Next
            Dim strPattern As String = String.Join("; ", Profile.CircularPatterns2d.Items) & String.Join("; ", Profile.RectangularPatterns2d.Items)
            Return m_objModel.Add(Of Pattern)("Pattern", "pattern of " & String.Join(",", colNames) & " by " & strPattern & " type=" & CInt(PatternType))
        End Function
    End Class

    ''' The part's models; the first protrusion makes one.
    <DefaultMember("Item")>
    Public Class Models
        Friend ReadOnly Items As New List(Of Model)

        Public Function Item(ByVal Index As Object) As Model
            Return Items(CInt(Index) - 1)
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Private Function Base() As Model
            If Items.Count = 0 Then Items.Add(New Model())
            Return Items(0)
        End Function

        Public Function AddFiniteRevolvedProtrusion(ByVal NumberOfProfiles As Integer, ByRef ProfileArray As Array, ByVal ReferenceAxis As RefAxis,
                                                    ByVal ProfilePlaneSide As FeaturePropertyConstants, ByVal AngleofRevolution As Double,
                                                    Optional ByVal KeyPointOrTangentFace As Object = Nothing, Optional ByVal KeyPointFlags As Object = Nothing) As Model
            Model.CheckEnded(TryCast(ProfileArray.GetValue(0), Profile))
            If ReferenceAxis Is Nothing Then Throw New ArgumentNullException("ReferenceAxis")
            Dim objModel As Model = Base()
            objModel.Add(Of RevolvedProtrusion)("RevolvedProtrusion", "revolved-protrusion angle=" & Profile.Fmt(AngleofRevolution) & " side=" & CInt(ProfilePlaneSide) & " " & Model.ProfilesText(ProfileArray))
            Return objModel
        End Function

        Public Function AddFiniteExtrudedProtrusion(ByVal NumberOfProfiles As Integer, ByRef ProfileArray As Array, ByVal ProfilePlaneSide As FeaturePropertyConstants,
                                                    ByVal ExtrusionDistance As Double, Optional ByVal KeyPointOrTangentFace As Object = Nothing,
                                                    Optional ByVal KeyPointFlags As Object = Nothing, Optional ByVal FromFaceOrRefPlane As Object = Nothing,
                                                    Optional ByVal FromFaceOffsetData As Object = Nothing) As ExtrudedProtrusion
            Model.CheckEnded(TryCast(ProfileArray.GetValue(0), Profile))
            ' Returns the new ExtrudedProtrusion feature, unlike Solid Edge, where
            ' AddFiniteExtrudedProtrusion returns the Model that holds it, as
            ' AddFiniteRevolvedProtrusion does here.
            Return Base().Add(Of ExtrudedProtrusion)("ExtrudedProtrusion", "extruded-protrusion distance=" & Profile.Fmt(ExtrusionDistance) & " side=" & CInt(ProfilePlaneSide) & " " & Model.ProfilesText(ProfileArray))
        End Function
    End Class

End Namespace
