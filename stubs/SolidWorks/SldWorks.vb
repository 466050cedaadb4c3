' Stand-in for the SolidWorks API (namespaces SldWorks and SwConst): only the types and members this program calls.
' Not the real product. It keeps what the program makes (documents, sketches with their segments and dimensions,
' reference planes and axes, features, parameters, configurations with custom properties, components and mates) and
' SaveAs2 / SaveSilent write it out as plain text, one line per item. OpenDoc6/OpenDoc7 of a missing file fail;
' of an existing file they read back parameters ("parameter NAME=VALUE" lines), as far as the program needs.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Namespace SwConst

    ''' <summary>
    ''' Defines the constant values the program passes, then an application class that makes, opens,
    ''' finds, activates and closes documents by path or title and tracks the active one, and the
    ''' classes returned by feature, sketch, selection, configuration and property calls.
    ''' </summary>
    Public Enum swDocumentTypes_e
        swDocNONE = 0
        swDocPART = 1
        swDocASSEMBLY = 2
        swDocDRAWING = 3
    End Enum

    Public Enum swUserPreferenceToggle_e
        swInputDimValOnCreate = 10
        swFullyConstrainedSketchMode = 131
    End Enum

    Public Enum swRefPlaneReferenceConstraint_e
        swRefPlaneReferenceConstraint_Distance = 8
    End Enum

    Public Enum swConfigurationOptions2_e
        swConfigOption_LinkToParent = 8
    End Enum

End Namespace

Namespace SldWorks

    ''' The mate kinds, under the names the program writes.
    Public Enum swMateType_e
        swMateCOINCIDENT = 0
        swMateDISTANCE = 5
        swMateANGLE = 6
        swMateGEAR = 10
    End Enum

    Public Enum swMateAlign_e
        swMateALIGN_ALIGNED = 0
        swMateALIGN_ANTI_ALIGNED = 1
    End Enum

    ''' The application. ProgId "SldWorks.Application"; the numbered ProgIds are the subclasses below.
    <ProgId("SldWorks.Application")>
    Public Class SldWorks
        ''' <summary>
        ''' Only stored here; nothing is shown or hidden, unlike SolidWorks, where setting it shows
        ''' or hides the application window.
        ''' </summary>
        Public Property Visible As Boolean
        Public Property CommandInProgress As Boolean
        Friend ReadOnly Docs As New List(Of ModelDoc2)
        Friend Active As ModelDoc2
        Private ReadOnly m_colToggles As New Dictionary(Of Integer, Boolean)
        Private m_intMade As Integer

        ''' The release asked for by the ProgId ("25.0.0" for SldWorks.Application.25); the plain ProgId names none.
        Public Overridable Function RevisionNumber() As String
            Return "0.0.0"
        End Function

        Public ReadOnly Property ActiveDoc As ModelDoc2
            Get
                Return Active
            End Get
        End Property

        Public ReadOnly Property IActiveDoc2 As ModelDoc2
            Get
                Return Active
            End Get
        End Property

        ''' <summary>
        ''' A toggle never set in this run gives False, and a set toggle lives only in this object's
        ''' dictionary; SolidWorks gives and keeps the user's actual system option setting.
        ''' </summary>
        Public Function GetUserPreferenceToggle(ByVal UserPreferenceToggle As Integer) As Boolean
            Dim blnValue As Boolean = False
            m_colToggles.TryGetValue(UserPreferenceToggle, blnValue)
            Return blnValue
        End Function

        Public Sub SetUserPreferenceToggle(ByVal UserPreferenceValue As Integer, ByVal OnFlag As Boolean)
            m_colToggles(UserPreferenceValue) = OnFlag
        End Sub

        ''' <summary>
        ''' An empty body: the flag is not kept and later documents are unaffected, unlike
        ''' SolidWorks, where it controls whether new documents of the given type are shown.
        ''' </summary>
        Public Sub DocumentVisible(ByVal Visible As Boolean, ByVal Type As Integer)
        End Sub

        ''' The full path of the default template of a kind (1 part, 2 assembly, 3 drawing), as SolidWorks gives it: the
        ''' stand-in keeps its templates as files (Part.prtdot, Assembly.asmdot, Drawing.drwdot) in a "templates" folder
        ''' beside itself, written when first asked for.
        Public Function GetDocumentTemplate(ByVal Mode As Integer, ByVal TemplateName As String, ByVal PaperSize As Integer, ByVal Width As Double, ByVal Height As Double) As String
            If TemplateName <> "" Then Return TemplateName
            Dim strKind As String
            Dim strFile As String
            Select Case Mode
                Case 2 : strKind = "assembly" : strFile = "Assembly.asmdot"
                Case 3 : strKind = "drawing" : strFile = "Drawing.drwdot"
                Case Else : strKind = "part" : strFile = "Part.prtdot"
            End Select
            Dim strFolder As String = Path.Combine(Path.GetDirectoryName(GetType(SldWorks).Assembly.Location), "templates")
            Dim strPath As String = Path.Combine(strFolder, strFile)
            If Not File.Exists(strPath) Then
                Directory.CreateDirectory(strFolder)
                File.WriteAllText(strPath, "document " & strKind & " template" & vbCrLf)
            End If
            Return strPath
        End Function

        ''' The kind of document follows the template's file name ("...assembly..." or .asmdot, "...drawing..." or .drwdot).
        Public Function NewDocument(ByVal TemplateName As String, ByVal PaperSize As Integer, ByVal Width As Double, ByVal Height As Double) As Object
            m_intMade += 1
            Dim objDoc As ModelDoc2
            Dim strTemplate As String = Path.GetFileName(TemplateName.Replace("\"c, "/"c)).ToLowerInvariant()
            Select Case True
                Case strTemplate.Contains("assembly") OrElse strTemplate.EndsWith(".asmdot")
                    objDoc = New AssemblyDoc(Me, "Assem" & m_intMade)
                Case strTemplate.Contains("drawing") OrElse strTemplate.EndsWith(".drwdot")
                    objDoc = New DrawingDoc(Me, "Draw" & m_intMade)
                Case Else
                    objDoc = New PartDoc(Me, "Part" & m_intMade)
            End Select
            Docs.Add(objDoc)
            Active = objDoc
            Return objDoc
        End Function

        ''' Opens a file; a missing file gives Nothing and sets Errors (2 = file not found), as SolidWorks does.
        Public Function OpenDoc6(ByVal FileName As String, ByVal Type As Integer, ByVal Options As Integer, ByVal Configuration As String, ByRef Errors As Integer, ByRef Warnings As Integer) As ModelDoc2
            ' Options and Configuration are ignored here, while SolidWorks honours them, for
            ' example to open silently, read-only or in the named configuration.
            Warnings = 0
            Dim objDoc As ModelDoc2 = Find(FileName)
            If objDoc Is Nothing Then
                If Not File.Exists(FileName) Then Errors = 2 : Return Nothing
                Select Case Type
                    Case SwConst.swDocumentTypes_e.swDocASSEMBLY : objDoc = New AssemblyDoc(Me, Fmt.BaseName(FileName))
                    Case SwConst.swDocumentTypes_e.swDocDRAWING : objDoc = New DrawingDoc(Me, Fmt.BaseName(FileName))
                    Case Else : objDoc = New PartDoc(Me, Fmt.BaseName(FileName))
                End Select
                objDoc.FilePath = FileName
                objDoc.ReadText(File.ReadAllLines(FileName))
                Docs.Add(objDoc)
            End If
            Errors = 0
            Active = objDoc
            Return objDoc
        End Function

        Public Function GetOpenDocSpec(ByVal FileName As String) As DocumentSpecification
            Return New DocumentSpecification With {.FileName = FileName}
        End Function

        Public Function OpenDoc7(ByVal Specification As DocumentSpecification) As ModelDoc2
            Dim intErrors, intWarnings As Integer
            ' Only FileName and DocumentType are passed on; Silent and ViewOnly have no effect,
            ' unlike SolidWorks, where they open the file quietly or view-only.
            Dim objDoc As ModelDoc2 = OpenDoc6(Specification.FileName, Specification.DocumentType, 0, "", intErrors, intWarnings)
            Specification.Error = intErrors
            Return objDoc
        End Function

        ''' Makes an open document active, found by title or path; Nothing (Errors 1) when none is open.
        Public Function ActivateDoc2(ByVal Name As String, ByVal Silent As Boolean, ByRef Errors As Integer) As Object
            Dim objDoc As ModelDoc2 = Find(Name)
            If objDoc Is Nothing Then Errors = 1 : Return Nothing
            Errors = 0
            Active = objDoc
            Return objDoc
        End Function

        Public Sub CloseDoc(ByVal Name As String)
            Dim objDoc As ModelDoc2 = Find(Name)
            If objDoc Is Nothing Then Return
            Docs.Remove(objDoc)
            If Active Is objDoc Then Active = If(Docs.Count > 0, Docs(Docs.Count - 1), Nothing)
        End Sub

        Friend Function FindDoc(ByVal strName As String) As ModelDoc2
            Return Find(strName)
        End Function

        Private Function Find(ByVal strName As String) As ModelDoc2
            For Each objDoc As ModelDoc2 In Docs
                If String.Equals(objDoc.FilePath, strName, StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(objDoc.Title, strName, StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(objDoc.Title, Fmt.BaseName(strName), StringComparison.OrdinalIgnoreCase) Then Return objDoc
            Next
            Return Nothing
        End Function

        Public Function GetMathUtility() As MathUtility
            Return New MathUtility()
        End Function
    End Class

    <ProgId("SldWorks.Application.14")> Public Class SldWorks14 : Inherits SldWorks
        Public Overrides Function RevisionNumber() As String
            Return "14.0.0"
        End Function
    End Class
    <ProgId("SldWorks.Application.17")> Public Class SldWorks17 : Inherits SldWorks
        Public Overrides Function RevisionNumber() As String
            Return "17.0.0"
        End Function
    End Class
    <ProgId("SldWorks.Application.18")> Public Class SldWorks18 : Inherits SldWorks
        Public Overrides Function RevisionNumber() As String
            Return "18.0.0"
        End Function
    End Class
    <ProgId("SldWorks.Application.19")> Public Class SldWorks19 : Inherits SldWorks
        Public Overrides Function RevisionNumber() As String
            Return "19.0.0"
        End Function
    End Class
    <ProgId("SldWorks.Application.20")> Public Class SldWorks20 : Inherits SldWorks
        Public Overrides Function RevisionNumber() As String
            Return "20.0.0"
        End Function
    End Class
    <ProgId("SldWorks.Application.21")> Public Class SldWorks21 : Inherits SldWorks
        Public Overrides Function RevisionNumber() As String
            Return "21.0.0"
        End Function
    End Class
    <ProgId("SldWorks.Application.22")> Public Class SldWorks22 : Inherits SldWorks
        Public Overrides Function RevisionNumber() As String
            Return "22.0.0"
        End Function
    End Class
    <ProgId("SldWorks.Application.23")> Public Class SldWorks23 : Inherits SldWorks
        Public Overrides Function RevisionNumber() As String
            Return "23.0.0"
        End Function
    End Class
    <ProgId("SldWorks.Application.24")> Public Class SldWorks24 : Inherits SldWorks
        Public Overrides Function RevisionNumber() As String
            Return "24.0.0"
        End Function
    End Class
    <ProgId("SldWorks.Application.25")> Public Class SldWorks25 : Inherits SldWorks
        Public Overrides Function RevisionNumber() As String
            Return "25.0.0"
        End Function
    End Class
    <ProgId("SldWorks.Application.26")> Public Class SldWorks26 : Inherits SldWorks
        Public Overrides Function RevisionNumber() As String
            Return "26.0.0"
        End Function
    End Class
    <ProgId("SldWorks.Application.27")> Public Class SldWorks27 : Inherits SldWorks
        Public Overrides Function RevisionNumber() As String
            Return "27.0.0"
        End Function
    End Class
    <ProgId("SldWorks.Application.28")> Public Class SldWorks28 : Inherits SldWorks
        Public Overrides Function RevisionNumber() As String
            Return "28.0.0"
        End Function
    End Class

    Public Class DocumentSpecification
        Public Property FileName As String
        Public Property DocumentType As Integer = SwConst.swDocumentTypes_e.swDocPART
        Public Property Silent As Boolean
        Public Property ViewOnly As Boolean
        Public Property [Error] As Integer
    End Class

    Public Class MathUtility
        Public Function CreatePoint(ByVal ArrayDataIn As Object) As MathPoint
            Dim a As Array = ArrayDataIn
            Return New MathPoint(CDbl(a.GetValue(0)), CDbl(a.GetValue(1)), CDbl(a.GetValue(2)))
        End Function
    End Class

    Public Class MathPoint
        Private ReadOnly m_dbl() As Double

        Friend Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
            m_dbl = {x, y, z}
        End Sub

        Public ReadOnly Property ArrayData As Object
            Get
                Return m_dbl.Clone()
            End Get
        End Property

        Public Function MultiplyTransform(ByVal Transform As MathTransform) As MathPoint
            Dim r() As Double = Transform.Apply(m_dbl)
            Return New MathPoint(r(0), r(1), r(2))
        End Function
    End Class

    ''' A rotation (rows R) and a translation T: p' = R p + T.
    Public Class MathTransform
        Friend R(,) As Double = {{1, 0, 0}, {0, 1, 0}, {0, 0, 1}}
        Friend T() As Double = {0, 0, 0}

        Friend Function Apply(ByVal p() As Double) As Double()
            Dim r2(2) As Double
            For i As Integer = 0 To 2
                r2(i) = R(i, 0) * p(0) + R(i, 1) * p(1) + R(i, 2) * p(2) + T(i)
            Next
            Return r2
        End Function
    End Class

    Public Class ModelView
        Public Property FrameState As Integer
    End Class

    ''' A feature of the tree: planes, axes, sketches, mates and the rest, one text line each.
    Public Class Feature
        Private m_strName As String

        ''' Renaming a sketch feature renames the sketch and its dimensions ("D1@Sketch1" becomes "D1@NewName").
        Public Property Name As String
            Get
                Return m_strName
            End Get
            Set(ByVal value As String)
                Dim objSketch As Sketch = TryCast(SpecificFeature, Sketch)
                If objSketch IsNot Nothing AndAlso Owner IsNot Nothing Then
                    Dim strOld As String = "@" & objSketch.Name
                    For Each strKey As String In New List(Of String)(Owner.Parameters.Keys)
                        If Not strKey.EndsWith(strOld, StringComparison.OrdinalIgnoreCase) Then Continue For
                        Dim objDim As Dimension = Owner.Parameters(strKey)
                        Owner.Parameters.Remove(strKey)
                        objDim.Name = strKey.Substring(0, strKey.Length - strOld.Length) & "@" & value
                        Owner.Parameters(objDim.Name) = objDim
                    Next
                    objSketch.Name = value
                End If
                m_strName = value
            End Set
        End Property
        Friend Kind As String
        Friend Detail As String
        Friend Owner As ModelDoc2
        Friend Visible As Boolean = True
        Friend SpecificFeature As Object

        Public Function GetNextFeature() As Feature
            Dim i As Integer = Owner.Features.IndexOf(Me)
            If i < 0 OrElse i + 1 >= Owner.Features.Count Then Return Nothing
            Return Owner.Features(i + 1)
        End Function

        Public Function GetSpecificFeature2() As Object
            Return SpecificFeature
        End Function

        Public Function [Select](ByVal Append As Boolean) As Boolean
            Return Select2(Append, 0)
        End Function

        Public Function Select2(ByVal Append As Boolean, ByVal Mark As Integer) As Boolean
            Owner.SelectObject(Me, Name, Append, Mark)
            Return True
        End Function

        ''' The feature type as SolidWorks names it ("RefPlane", "ProfileFeature", "Extrusion" ...).
        Public Function GetTypeName2() As String
            Select Case Kind
                Case "plane" : Return "RefPlane"
                Case "axis" : Return "RefAxis"
                Case "origin" : Return "OriginProfileFeature"
                Case "sketch" : Return "ProfileFeature"
                Case "sketch3d" : Return "3DProfileFeature"
                Case "extrude" : Return "Extrusion"
                Case "cut-extrude" : Return "Cut"
                Case "revolve" : Return "Revolution"
                Case "cut-revolve" : Return "RevCut"
                Case "circular-pattern" : Return "CirPattern"
                Case "linear-pattern" : Return "LPattern"
                Case "mirror" : Return "MirrorPattern"
                Case "sweep" : Return "Sweep"
                Case "cut-sweep" : Return "SweepCut"
                Case "loft" : Return "Blend"
                Case "cut-loft" : Return "BlendCut"
                Case "helix" : Return "Helix"
                Case "mate" : Return "MateGroup"
                Case Else : Return Kind
            End Select
        End Function

        Friend Function Text() As String
            Return "feature " & Name & " " & Kind & If(Detail = "", "", " " & Detail) & If(Visible, "", " hidden")
        End Function
    End Class

    Public Class Mate2
        Public Property Flipped As Boolean
        Friend Text As String
    End Class

    Public Class RackPinionMateFeatureData
        Public Property DiameterType As Integer
        Public Property DiameterVal As Double
        Public Property Reverse As Boolean
    End Class

    ''' A dimension or other named value ("D1@Sketch1"); SystemValue is in metres or radians.
    Public Class Dimension
        Friend Name As String
        Public Property SystemValue As Double
    End Class

    Public Class Annotation
        Private ReadOnly m_objDim As Dimension
        Private ReadOnly m_objOwner As ModelDoc2

        Friend Sub New(ByVal objOwner As ModelDoc2, ByVal objDim As Dimension)
            m_objOwner = objOwner
            m_objDim = objDim
        End Sub

        ''' Renames the dimension: "D1@Sketch1" becomes "NEWNAME@Sketch1".
        Public Function SetName(ByVal Name As String) As Boolean
            Dim strOld As String = m_objDim.Name
            Dim intAt As Integer = strOld.IndexOf("@"c)
            Dim strNew As String = Name & If(intAt < 0, "", strOld.Substring(intAt))
            If m_objOwner.Parameters.ContainsKey(strNew) Then Return False
            m_objOwner.Parameters.Remove(strOld)
            m_objDim.Name = strNew
            m_objOwner.Parameters(strNew) = m_objDim
            Return True
        End Function
    End Class

    Public Class DisplayDimension
        Private ReadOnly m_objAnnotation As Annotation

        Friend Sub New(ByVal objAnnotation As Annotation)
            m_objAnnotation = objAnnotation
        End Sub

        Public Function GetAnnotation() As Annotation
            Return m_objAnnotation
        End Function
    End Class

    Public Class SelectData
        Public Property Mark As Integer
    End Class

    Public Class SelectionMgr
        Friend ReadOnly Selected As New List(Of Object)

        Public Function CreateSelectData() As SelectData
            Return New SelectData()
        End Function

        Public Function GetSelectedObjectCount() As Integer
            Return Selected.Count
        End Function

        Public Function GetSelectedObject2(ByVal Index As Integer) As Object
            If Index < 1 OrElse Index > Selected.Count Then Return Nothing
            Return Selected(Index - 1)
        End Function
    End Class

    Public Class ModelDocExtension
        Private ReadOnly m_objDoc As ModelDoc

        Friend Sub New(ByVal objDoc As ModelDoc)
            m_objDoc = objDoc
        End Sub

        Public Function SelectByID2(ByVal Name As String, ByVal Type As String, ByVal X As Double, ByVal Y As Double, ByVal Z As Double,
                                    ByVal Append As Boolean, ByVal Mark As Integer, ByVal Callout As Object, ByVal SelectOption As Integer) As Boolean
            ' Mark, Callout and SelectOption are not passed on, so an item selected this way
            ' carries no mark. SolidWorks records the mark, and features that read marks, such as
            ' patterns, sweeps and revolves, depend on it.
            Return m_objDoc.SelectItem(Name, Type, X, Y, Z, Append)
        End Function
    End Class

    Public Class FeatureManager
        Private ReadOnly m_objDoc As ModelDoc

        Friend Sub New(ByVal objDoc As ModelDoc)
            m_objDoc = objDoc
        End Sub

        ''' A plane at a distance from the selected plane.
        Public Function InsertRefPlane(ByVal FirstConstraint As Integer, ByVal FirstConstraintAngleOrDistance As Double, ByVal SecondConstraint As Integer,
                                       ByVal SecondConstraintAngleOrDistance As Double, ByVal ThirdConstraint As Integer, ByVal ThirdConstraintAngleOrDistance As Double) As Object
            ' Only the first distance is recorded and all three constraint kinds are ignored, so
            ' any first constraint gives a distance plane. SolidWorks builds the plane from the
            ' constraint kinds, such as angle, parallel or coincident.
            Return CType(m_objDoc, ModelDoc2).AddRefPlane("distance=" & Fmt.N(FirstConstraintAngleOrDistance))
        End Function

        ''' End conditions T1/T2: 0 blind, 1 through all, 6 mid plane. Sd = one direction only.
        Private Shared Function Extent(ByVal Sd As Boolean, ByVal Dir As Boolean, ByVal T1 As Integer, ByVal T2 As Integer, ByVal D1 As Double, ByVal D2 As Double) As String
            Dim strText As String = "dir1=" & EndCondition(T1, D1) & If(Dir, " reversed", "")
            If Not Sd Then strText &= " dir2=" & EndCondition(T2, D2)
            Return strText
        End Function

        Private Shared Function EndCondition(ByVal T As Integer, ByVal D As Double) As String
            Select Case T
                Case 1 : Return "through-all"
                Case 6 : Return "mid-plane:" & Fmt.N(D)
                ' Any other end condition, such as through next, up to vertex or up to surface, is
                ' written as blind here, while SolidWorks treats each one differently.
                Case Else : Return "blind:" & Fmt.N(D)
            End Select
        End Function

        ''' A boss extruded from the selected (or open) sketch.
        Public Function FeatureExtrusion2(ByVal Sd As Boolean, ByVal Flip As Boolean, ByVal Dir As Boolean, ByVal T1 As Integer, ByVal T2 As Integer, ByVal D1 As Double, ByVal D2 As Double,
                                          ByVal Dchk1 As Boolean, ByVal Dchk2 As Boolean, ByVal Ddir1 As Boolean, ByVal Ddir2 As Boolean, ByVal Dang1 As Double, ByVal Dang2 As Double,
                                          ByVal OffsetReverse1 As Boolean, ByVal OffsetReverse2 As Boolean, ByVal TranslateSurface1 As Boolean, ByVal TranslateSurface2 As Boolean,
                                          ByVal Merge As Boolean, ByVal UseFeatScope As Boolean, ByVal UseAutoSelect As Boolean, ByVal T0 As Integer, ByVal StartOffset As Double,
                                          ByVal FlipStartOffset As Boolean) As Feature
            ' Flip, the draft settings, offsets, start condition and Merge are not recorded here,
            ' while SolidWorks applies them to the extrusion.
            Return CType(m_objDoc, ModelDoc2).AddFeatureOfSelection("Boss-Extrude", "extrude", Extent(Sd, Dir, T1, T2, D1, D2))
        End Function

        ''' A cut extruded from the selected (or open) sketch.
        Public Function FeatureCut3(ByVal Sd As Boolean, ByVal Flip As Boolean, ByVal Dir As Boolean, ByVal T1 As Integer, ByVal T2 As Integer, ByVal D1 As Double, ByVal D2 As Double,
                                    ByVal Dchk1 As Boolean, ByVal Dchk2 As Boolean, ByVal Ddir1 As Boolean, ByVal Ddir2 As Boolean, ByVal Dang1 As Double, ByVal Dang2 As Double,
                                    ByVal OffsetReverse1 As Boolean, ByVal OffsetReverse2 As Boolean, ByVal TranslateSurface1 As Boolean, ByVal TranslateSurface2 As Boolean,
                                    ByVal NormalCut As Boolean, ByVal UseFeatScope As Boolean, ByVal UseAutoSelect As Boolean, ByVal AssemblyFeatureScope As Boolean,
                                    ByVal AutoSelectComponents As Boolean, ByVal PropagateFeatureToParts As Boolean, ByVal T0 As Integer, ByVal StartOffset As Double,
                                    ByVal FlipStartOffset As Boolean, ByVal OptimizeGeometry As Boolean) As Feature
            Return CType(m_objDoc, ModelDoc2).AddFeatureOfSelection("Cut-Extrude", "cut-extrude", Extent(Sd, Dir, T1, T2, D1, D2) & If(Flip, " flipped", ""))
        End Function

        ''' A revolve of the selected sketch about the axis selected with mark 4 (or the sketch's centreline); angles in radians.
        Public Function FeatureRevolve2(ByVal SingleDir As Boolean, ByVal IsSolid As Boolean, ByVal IsThin As Boolean, ByVal IsCut As Boolean, ByVal ReverseDir As Boolean,
                                        ByVal BothDirectionUpToSameEntity As Boolean, ByVal Dir1Type As Integer, ByVal Dir2Type As Integer, ByVal Dir1Angle As Double, ByVal Dir2Angle As Double,
                                        ByVal OffsetReverse1 As Boolean, ByVal OffsetReverse2 As Boolean, ByVal OffsetDistance1 As Double, ByVal OffsetDistance2 As Double,
                                        ByVal ThinType As Integer, ByVal ThinThickness1 As Double, ByVal ThinThickness2 As Double, ByVal Merge As Boolean,
                                        ByVal UseFeatScope As Boolean, ByVal UseAutoSelect As Boolean) As Feature
            ' Only Dir1Angle is recorded. SingleDir, Dir2Angle, ReverseDir and the thin settings
            ' are ignored, though SolidWorks uses them for a second direction and for thin
            ' features.
            Return CType(m_objDoc, ModelDoc2).AddFeatureOfSelection(If(IsCut, "Cut-Revolve", "Revolve"), If(IsCut, "cut-revolve", "revolve"), "angle=" & Fmt.N(Dir1Angle))
        End Function

        ''' Copies the features selected with mark 4 about the axis selected with mark 1; Spacing in radians.
        Public Function FeatureCircularPattern2(ByVal Number As Integer, ByVal Spacing As Double, ByVal FlipDirection As Boolean, ByVal DName As String, ByVal GeometryPattern As Boolean) As Feature
            If Number < 2 Then Return Nothing
            Return CType(m_objDoc, ModelDoc2).AddFeatureOfSelection("CirPattern", "circular-pattern", "count=" & Number & " spacing=" & Fmt.N(Spacing) & If(GeometryPattern, " geometry", ""))
        End Function

        ''' Copies the features selected with mark 4 along the direction selected with mark 1; Spacing in metres.
        Public Function FeatureLinearPattern2(ByVal Num1 As Integer, ByVal Spacing1 As Double, ByVal Num2 As Integer, ByVal Spacing2 As Double, ByVal FlipDir1 As Boolean, ByVal FlipDir2 As Boolean,
                                              ByVal DName1 As String, ByVal DName2 As String, ByVal GeometryPattern As Boolean) As Feature
            If Num1 < 2 Then Return Nothing
            ' Num2, Spacing2 and both flips are not recorded, so a second direction is lost;
            ' SolidWorks patterns along a second direction when one is given.
            Return CType(m_objDoc, ModelDoc2).AddFeatureOfSelection("LPattern", "linear-pattern", "count=" & Num1 & " spacing=" & Fmt.N(Spacing1))
        End Function

        ''' A boss swept: profile selected with mark 1 along the path selected with mark 4.
        Public Function InsertProtrusionSwept3(ByVal Propagate As Boolean, ByVal Alignment As Boolean, ByVal TwistCtrlOption As Integer, ByVal KeepTangency As Boolean,
                                               ByVal BAdvancedSmoothing As Boolean, ByVal StartMatchingType As Integer, ByVal EndMatchingType As Integer, ByVal IsThinBody As Boolean,
                                               ByVal Thickness1 As Double, ByVal Thickness2 As Double, ByVal ThinType As Integer, ByVal PathAlign As Integer, ByVal Merge As Boolean,
                                               ByVal UseFeatScope As Boolean, ByVal UseAutoSelect As Boolean, ByVal TwistAngle As Double, ByVal MergeSmoothFaces As Boolean) As Feature
            Return CType(m_objDoc, ModelDoc2).AddFeatureOfSelection("Sweep", "sweep", "twist=" & TwistCtrlOption)
        End Function

        ''' A cut swept: profile selected with mark 1 along the path selected with mark 4.
        Public Function InsertCutSwept4(ByVal Propagate As Boolean, ByVal Alignment As Boolean, ByVal TwistCtrlOption As Integer, ByVal KeepTangency As Boolean,
                                        ByVal BAdvancedSmoothing As Boolean, ByVal StartMatchingType As Integer, ByVal EndMatchingType As Integer, ByVal IsThinBody As Boolean,
                                        ByVal Thickness1 As Double, ByVal Thickness2 As Double, ByVal ThinType As Integer, ByVal PathAlign As Integer, ByVal UseFeatScope As Boolean,
                                        ByVal UseAutoSelect As Boolean, ByVal TwistAngle As Double, ByVal MergeSmoothFaces As Boolean, ByVal AssemblyFeatureScope As Boolean,
                                        ByVal AutoSelectComponents As Boolean, ByVal PropagateFeatureToParts As Boolean) As Feature
            Return CType(m_objDoc, ModelDoc2).AddFeatureOfSelection("Cut-Sweep", "cut-sweep", "twist=" & TwistCtrlOption)
        End Function
    End Class

    Public Class CustomPropertyManager
        Friend ReadOnly Values As New List(Of KeyValuePair(Of String, String))

        ''' Adds a property (type 30 text, 5 number, 11 yes/no); 1 when the name exists already.
        Public Function Add2(ByVal FieldName As String, ByVal FieldType As Integer, ByVal FieldValue As String) As Integer
            If Values.Exists(Function(p) String.Equals(p.Key, FieldName, StringComparison.OrdinalIgnoreCase)) Then Return 1
            Values.Add(New KeyValuePair(Of String, String)(FieldName, FieldValue))
            Return 0
        End Function

        Public Function [Set](ByVal FieldName As String, ByVal FieldValue As String) As Integer
            Dim i As Integer = Values.FindIndex(Function(p) String.Equals(p.Key, FieldName, StringComparison.OrdinalIgnoreCase))
            If i < 0 Then Return 1
            Values(i) = New KeyValuePair(Of String, String)(Values(i).Key, FieldValue)
            Return 0
        End Function
    End Class

    Public Class Configuration
        Public Property Name As String
        Friend Comment As String
        Friend Parent As String
        Public ReadOnly Property CustomPropertyManager As New CustomPropertyManager()
    End Class

    Public Class ConfigurationManager
        Friend ReadOnly Items As New List(Of Configuration)
        Public Property ActiveConfiguration As Configuration

        Friend Sub New()
            ActiveConfiguration = New Configuration With {.Name = "Default"}
            Items.Add(ActiveConfiguration)
        End Sub

        ''' Adds a configuration and makes it active; Nothing when the name is taken.
        Public Function AddConfiguration(ByVal Name As String, ByVal Comment As String, ByVal AlternateName As String, ByVal Options As Integer,
                                         ByVal ParentConfigName As String, ByVal Description As String) As Configuration
            If Items.Exists(Function(c) c.Name = Name) Then Return Nothing
            Dim objConfig As New Configuration With {.Name = Name, .Comment = Comment, .Parent = ParentConfigName}
            Items.Add(objConfig)
            ActiveConfiguration = objConfig
            Return objConfig
        End Function
    End Class

    ''' A 2D or 3D sketch and its segments.
    Public Class Sketch
        Friend Name As String
        Friend ThreeD As Boolean
        Friend ReadOnly Segments As New List(Of String)
        Friend Plane As String = ""

        ''' The drawn segments, first to last (points, relations and dimensions left out); Nothing when there are none.
        Public Function GetSketchSegments() As Object
            Dim colSegments As New List(Of Object)
            For i As Integer = 0 To Segments.Count - 1
                If Array.IndexOf({"point", "relation", "dimension"}, Segments(i).Split(" "c)(0)) < 0 Then colSegments.Add(New SketchSegment(Me, i))
            Next
            If colSegments.Count = 0 Then Return Nothing
            Return colSegments.ToArray()
        End Function

        Public Function Is3D() As Boolean
            Return ThreeD
        End Function

        ''' Sketch coordinates here are model coordinates: the identity transform.
        Public ReadOnly Property ModelToSketchTransform As MathTransform
            Get
                ' SolidWorks gives the sketch plane's own transform, so a sketch on a plane other
                ' than the one aligned with model axes would map points differently there than
                ' here.
                Return New MathTransform()
            End Get
        End Property
    End Class

    Public Class SketchSegment
        Friend ReadOnly Sketch As Sketch
        Friend ReadOnly Index As Integer
        Friend Owner As ModelDoc2

        Friend Sub New(ByVal objSketch As Sketch, ByVal intIndex As Integer)
            Sketch = objSketch
            Index = intIndex
        End Sub

        ''' "line3@Sketch2": the kind of segment, its place in the sketch and the sketch.
        Friend ReadOnly Property Label As String
            Get
                Return Sketch.Segments(Index).Split(" "c)(0) & (Index + 1) & "@" & Sketch.Name
            End Get
        End Property

        Public Function [Select](ByVal Append As Boolean) As Boolean
            If Owner Is Nothing Then Return False
            Owner.SelectObject(Me, Label, Append, 0)
            Return True
        End Function

        Public Function Select4(ByVal Append As Boolean, ByVal Data As SelectData) As Boolean
            If Owner Is Nothing Then Return False
            Owner.SelectObject(Me, Label, Append, If(Data Is Nothing, 0, Data.Mark))
            Return True
        End Function

        Public Property ConstructionGeometry As Boolean
            Get
                Return Sketch.Segments(Index).EndsWith(" construction")
            End Get
            Set(ByVal value As Boolean)
                Dim strText As String = Sketch.Segments(Index).Replace(" construction", "")
                Sketch.Segments(Index) = strText & If(value, " construction", "")
            End Set
        End Property
    End Class

    Public Class SketchLine
        Inherits SketchSegment
        Friend StartPoint As SketchPoint, EndPoint As SketchPoint

        Friend Sub New(ByVal objSketch As Sketch, ByVal intIndex As Integer)
            MyBase.New(objSketch, intIndex)
        End Sub

        Public Function GetStartPoint2() As Object
            Return StartPoint
        End Function

        Public Function GetEndPoint2() As Object
            Return EndPoint
        End Function
    End Class

    ''' An arc or a circle (a circle is an arc whose start and end are the same point).
    Public Class SketchArc
        Inherits SketchSegment
        Friend CenterPoint As SketchPoint, StartPoint As SketchPoint, EndPoint As SketchPoint

        Friend Sub New(ByVal objSketch As Sketch, ByVal intIndex As Integer)
            MyBase.New(objSketch, intIndex)
        End Sub

        Public Function GetCenterPoint2() As Object
            Return CenterPoint
        End Function

        Public Function GetStartPoint2() As Object
            Return StartPoint
        End Function

        Public Function GetEndPoint2() As Object
            Return EndPoint
        End Function
    End Class

    Public Class SketchSpline
        Inherits SketchSegment
        Friend Points As SketchPoint()

        Friend Sub New(ByVal objSketch As Sketch, ByVal intIndex As Integer)
            MyBase.New(objSketch, intIndex)
        End Sub

        ''' The fit points, first to last.
        Public Function GetPoints2() As Object
            Return Points
        End Function
    End Class

    Public Class SketchPoint
        Public Property X As Double
        Public Property Y As Double
        Public Property Z As Double
        Friend Owner As ModelDoc2

        Friend ReadOnly Property Label As String
            Get
                Return "point" & Fmt.P3(X, Y, Z)
            End Get
        End Property

        Public Function [Select](ByVal Append As Boolean) As Boolean
            Return Select4(Append, Nothing)
        End Function

        Public Function Select4(ByVal Append As Boolean, ByVal Data As SelectData) As Boolean
            Owner.SelectObject(Me, Label, Append, If(Data Is Nothing, 0, Data.Mark))
            Return True
        End Function
    End Class

    Public Class View
        Public Property Name As String = "Drawing View1"
    End Class

    Public Class TableAnnotation
        Private ReadOnly m_strCells(,) As String
        Public Property BorderLineWeight As Integer
        Public Property TextHorizontalJustification As Integer

        Friend Sub New(ByVal intRows As Integer, ByVal intColumns As Integer)
            ReDim m_strCells(Math.Max(intRows, 1) - 1, Math.Max(intColumns, 1) - 1)
        End Sub

        Default Public Property Item(ByVal Row As Integer, ByVal Column As Integer) As String
            Get
                Return m_strCells(Row, Column)
            End Get
            Set(ByVal value As String)
                m_strCells(Row, Column) = value
            End Set
        End Property

        Friend Function Text() As String
            Dim sb As New StringBuilder("table rows=" & (m_strCells.GetUpperBound(0) + 1) & " columns=" & (m_strCells.GetUpperBound(1) + 1))
            For r As Integer = 0 To m_strCells.GetUpperBound(0)
                Dim colCells As New List(Of String)
                For c As Integer = 0 To m_strCells.GetUpperBound(1)
                    colCells.Add(If(m_strCells(r, c), ""))
                Next
                sb.Append(vbCrLf).Append("  ").Append(String.Join(vbTab, colCells))
            Next
            Return sb.ToString()
        End Function
    End Class

    Friend Module Fmt
        Friend Function N(ByVal dbl As Double) As String
            Return Math.Round(dbl, 9).ToString("0.#########", CultureInfo.InvariantCulture)
        End Function

        ''' A file's name without folder and extension; the program's paths are Windows paths, so "\" separates too.
        Friend Function BaseName(ByVal strFile As String) As String
            Return Path.GetFileNameWithoutExtension(strFile.Replace("\"c, "/"c))
        End Function

        Friend Function P3(ByVal x As Double, ByVal y As Double, ByVal z As Double) As String
            Return "(" & N(x) & "," & N(y) & "," & N(z) & ")"
        End Function
    End Module

End Namespace
