Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Soap

Partial Public Class frmCadEditModels
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' objCad and objCadPart are set by LoadFromCAD. myAP is set only when ComponentFromCustomInfo
    ''' matched an assembly position and stays Nothing for a newly built component. strName is taken
    ''' from the component in LoadComponent. The update routines in btnUpdateCAD_Click receive these
    ''' fields.
    ''' </summary>
    Private objCad As Object
    Private objCadPart As Object
    Private myAP As AssyPosition
    Private strName As String = ""

    Private Sub frmCadEditModels_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadFromCAD()
    End Sub

    Private Sub btnReload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReload.Click
        LoadFromCAD()
    End Sub

    ''' <summary>
    ''' Takes the active part of the CAD system and lists its configurations (model states). Picking
    ''' the active one in the list loads its data into the grid.
    ''' </summary>
    Private Sub LoadFromCAD()
        ' Everything is cleared first, so an early exit below leaves an empty grid and no part
        ' from an earlier load.
        grdEditModels.SelectedObject = Nothing
        cboConfigList.Items.Clear()
        objCadPart = Nothing
        myAP = Nothing

        objCad = CadRoutines.GetCAD()
        If objCad Is Nothing Then Exit Sub

        If Not TypeOf objCad.ActiveDocument Is Inventor.PartDocument Then
            MessageBox.Show("Please activate a part created by DalleRia in the CAD system.", "DalleRia", MessageBoxButtons.OK)
            Exit Sub
        End If
        objCadPart = objCad.ActiveDocument

        ' Parts without model states have a single configuration, the document itself.
        Dim intActive As Integer = 0
        ' ModelStates counts from 1 while the list counts from 0. With three states and the second
        ' one active, intActive becomes 1. Any failure, such as a part without ModelStates, clears
        ' the partly filled list so the fallback below applies.
        Try
            Dim objStates As Object = objCadPart.ComponentDefinition.ModelStates
            For i As Integer = 1 To objStates.Count
                cboConfigList.Items.Add(objStates.Item(i).Name)
                If objStates.Item(i).Name = objStates.ActiveModelState.Name Then intActive = i - 1
            Next
        Catch ex As Exception
            cboConfigList.Items.Clear()
        End Try
        If cboConfigList.Items.Count = 0 Then cboConfigList.Items.Add(objCadPart.DisplayName)
        ' One slot per list entry, at the same index as cboConfigList. LoadComponent writes the
        ' InternalID of the configuration at its SelectedIndex.
        ReDim m_strConfigInternalIDs(cboConfigList.Items.Count - 1)

        ' Items.Clear reset the index to -1, so this assignment always raises
        ' SelectedIndexChanged, which loads the component.
        cboConfigList.SelectedIndex = intActive
    End Sub

    Private Sub cboConfigList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboConfigList.SelectedIndexChanged
        If objCadPart Is Nothing Or cboConfigList.SelectedIndex < 0 Then Exit Sub

        Try
            Dim objStates As Object = objCadPart.ComponentDefinition.ModelStates
            ' The chosen model state is activated by name only when it differs from the active
            ' one. A failure is ignored, and LoadComponent then reads whichever state is active.
            If objStates.ActiveModelState.Name <> cboConfigList.Text Then objStates.Item(cboConfigList.Text).Activate()
        Catch ex As Exception
        End Try

        LoadComponent()
    End Sub

    Private Sub cboConfigList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboConfigList.Click
        ' The configuration is taken when it is picked (SelectedIndexChanged).
    End Sub

    ''' <summary>
    ''' Rebuilds the component from the custom properties of the active configuration, keeps a copy
    ''' of it for Cancel and shows it in the grid.
    ''' </summary>
    Private Sub LoadComponent()
        grdEditModels.SelectedObject = Nothing
        myAP = Nothing

        ' The keys are case-insensitive, so "producttype" would also satisfy this check.
        Dim colInfo As Dictionary(Of String, String) = ReadCustomInfo(objCadPart)

        If Not colInfo.ContainsKey("ProductType") Then
            MessageBox.Show("The active part holds no DalleRia data and can not be edited.", "DalleRia", MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim objComponent As Object = ComponentFromCustomInfo(colInfo)
        If objComponent Is Nothing Then
            MessageBox.Show("DalleRia can not edit a part of type " & colInfo("ProductType") & ".", "DalleRia", MessageBoxButtons.OK)
            Exit Sub
        End If

        strName = objComponent.strName
        ' The slot index equals the list index of the configuration being loaded.
        m_strConfigInternalIDs(cboConfigList.SelectedIndex) = objComponent.strInternalID

        ' FileMode.Create overwrites the snapshot on every load. btnCancel_Click reads it back, so
        ' the component must be serializable by SoapFormatter.
        Using fs As New FileStream(m_strFullPathName, FileMode.Create)
            Dim sf As New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))
            sf.Serialize(fs, objComponent)
        End Using

        grdEditModels.SelectedObject = objComponent
    End Sub

    ''' <summary>
    ''' The component of the design whose InternalID (or else name) the part carries, or a new one
    ''' of the part's product type; then the values stored in the part are written into it.
    ''' </summary>
    Private Function ComponentFromCustomInfo(ByVal colInfo As Dictionary(Of String, String)) As Object
        Dim typComponent As Type
        ' Only these seven product types can be edited. "Gear Belt Pulley" maps to GearBelt and
        ' "Belt Pulley" to BeltPulley. Any other type returns Nothing, and LoadComponent reports
        ' it.
        Select Case colInfo("ProductType")
            Case "Spur/Helical" : typComponent = GetType(Spur)
            Case "Bevel" : typComponent = GetType(Bevel)
            Case "Sprocket" : typComponent = GetType(Sprocket)
            Case "Belt Pulley" : typComponent = GetType(BeltPulley)
            Case "Gear Belt Pulley" : typComponent = GetType(GearBelt)
            Case "SplineExternal" : typComponent = GetType(SplineExternal)
            Case "SplineInternal" : typComponent = GetType(SplineInternal)
            Case Else : Return Nothing
        End Select

        Dim strInternalID As String = ""
        Dim strPartName As String = ""
        If colInfo.ContainsKey("InternalID") Then strInternalID = colInfo("InternalID")
        If colInfo.ContainsKey("Name") Then strPartName = colInfo("Name")

        ' First by InternalID, then by name.
        Dim objComponent As Object = Nothing
        ' Pass 0 compares InternalIDs only and pass 1 compares names only. An InternalID match in
        ' any assembly therefore wins over a name match, and within a pass the first hit is kept
        ' because later positions are skipped once objComponent is set.
        For intPass As Integer = 0 To 1
            For Each objAssy As AssemblyGTX In New AssemblyGTX() {objAssemblyDraviRix, objSpurAssy, objBevelAssy, objSprocketAssy, objGearBeltAssy, objPulleyAssy, objSplineAssy}
                For Each ap As AssyPosition In objAssy.colAssyPositions
                    ' The type must match exactly (GetType Is), so an instance of a derived class
                    ' is not matched.
                    If objComponent Is Nothing AndAlso ap.objComponent IsNot Nothing AndAlso ap.objComponent.GetType Is typComponent Then
                        If (intPass = 0 And strInternalID <> "" And ap.objComponent.strInternalID = strInternalID) _
                        Or (intPass = 1 And strPartName <> "" And ap.objComponent.strName = strPartName) Then
                            objComponent = ap.objComponent
                            myAP = ap
                        End If
                    End If
                Next
            Next
        Next

        If objComponent Is Nothing Then
            If strPartName = "" Then strPartName = typComponent.Name
            ' This needs a constructor that takes a single string. With no Name stored, a spur
            ' part becomes a new component named "Spur".
            objComponent = Activator.CreateInstance(typComponent, strPartName)
        End If

        ' The part's values are written even into a component found in the design, so that
        ' component takes on the part's values.
        ApplyCustomInfo(objComponent, colInfo)

        Return objComponent
    End Function

    ''' <summary>
    ''' The user-defined properties of the part, by name.
    ''' </summary>
    Friend Shared Function ReadCustomInfo(ByVal objPart As Object) As Dictionary(Of String, String)
        Dim colInfo As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        ' This assigns the shared objCustomPropertySet, which then refers to this part's property
        ' set.
        objCustomPropertySet = GetCustomPropOBJ(objPart)
        If objCustomPropertySet IsNot Nothing Then
            For i As Integer = 1 To objCustomPropertySet.Count
                ' A later name that differs only in case overwrites the earlier value, because the
                ' dictionary ignores case.
                colInfo(objCustomPropertySet.Item(i).Name) = CStr(objCustomPropertySet.Item(i).Value)
            Next
        End If
        Return colInfo
    End Function

    ''' <summary>
    ''' Writes the values ProcessCustomProperty stored in the part back into the component.
    ''' </summary>
    Friend Shared Sub ApplyCustomInfo(ByVal objComponent As Object, ByVal colInfo As Dictionary(Of String, String))
        Dim typComponent As Type = objComponent.GetType
        ' Units is handled before the loop, and the loop skips it, so the unit is in place before
        ' any value is written. Any value other than "mm" means inches. The setter runs only when
        ' the unit actually changes.
        If colInfo.ContainsKey("Units") Then
            If colInfo("Units") = "mm" Then
                If objComponent.Units <> ciUnits.Metric Then objComponent.Units = ciUnits.Metric
            Else
                If objComponent.Units <> ciUnits.Inches Then objComponent.Units = ciUnits.Inches
            End If
        End If

        ' Properties are written in the order they were stored, the design inputs first. "mg" names
        ' belong to the mating gear; a value the component rejects keeps the component's own.
        For Each kv As KeyValuePair(Of String, String) In colInfo
            If kv.Key.StartsWith("mg") Then Continue For
            Dim strProperty As String
            Select Case kv.Key
                ' These keys identify the part or the program and are not component properties.
                Case "DalnoNex Version", "ProductType", "Name", "Units", "InternalID" : Continue For
                ' The transverse Tooth Thickness carries it; read before the helix angle it would turn wrong.
                Case "Tooth Thickness Normal" : Continue For
                Case "Gear Type" : strProperty = "External_Internal_Rack"
                Case "Normal Diametral Pitch" : strProperty = "Pitch_Diametral_Normal"
                Case "Normal Pressure Angle" : strProperty = "Pressure_Angle_Normal"
                Case "AGMA Quality Class" : strProperty = "AGMA_Class"
                ' For example, "Face Width" becomes "Face_Width". GetProperty below ignores case,
                ' so "face_width" would match as well.
                Case Else : strProperty = kv.Key.Replace(" ", "_")
            End Select
            Try
                Dim p As PropertyInfo = typComponent.GetProperty(strProperty, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
                ' Stored names with no settable, non-indexed property are ignored.
                If p Is Nothing OrElse Not p.CanWrite OrElse p.GetIndexParameters.Length > 0 Then Continue For
                ' Values are compared in their string form. When a value is unchanged, its setter
                ' does not run.
                If CStr(p.GetValue(objComponent, Nothing)) = kv.Value Then Continue For
                If p.PropertyType.IsEnum Then
                    ' Enum.Parse accepts a member name or a numeric string and is case-sensitive
                    ' here. A value it rejects is caught, and the component keeps its own value.
                    p.SetValue(objComponent, [Enum].Parse(p.PropertyType, kv.Value), Nothing)
                Else
                    p.SetValue(objComponent, CTypeDynamic(kv.Value, p.PropertyType), Nothing)
                End If
            Catch ex As Exception
            End Try
        Next

    End Sub

    Private Sub btnUpdateCAD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdateCAD.Click
        If objCadPart Is Nothing Or grdEditModels.SelectedObject Is Nothing Then Exit Sub

        Dim objComponent As Object = grdEditModels.SelectedObject
        Dim strMsg As String = ""

        ' ComponentFromCustomInfo creates only the seven types tested here, so every component
        ' that can reach the grid has a branch.
        If TypeOf objComponent Is Spur Then
            strMsg = UpdateSpur(objCad, strName, objCadPart, myAP)
        ElseIf TypeOf objComponent Is SplineInternal Then
            strMsg = UpdateSplineInternal(objCad, strName, objCadPart)
        ElseIf TypeOf objComponent Is SplineExternal Then
            strMsg = UpdateSplineExternal(objCad, strName, objCadPart)
        ElseIf TypeOf objComponent Is Sprocket Then
            strMsg = UpdateSprocket(objCad, strName, objCadPart, myAP)
        ElseIf TypeOf objComponent Is BeltPulley Then
            strMsg = UpdateBeltPulley(objCad, strName, objCadPart)
        ElseIf TypeOf objComponent Is Bevel Then
            ' Bevel passes the sketch name instead of the component name, for example
            ' "SketchRevolveBevel01" when strName is "Bevel01".
            strMsg = UpdateBevelBase(objCad, objCadPart, objComponent, myAP, "SketchRevolve" & strName)
        ElseIf TypeOf objComponent Is GearBelt Then
            strMsg = UpdateGearBelt(objCad, strName, objCadPart, myAP)
        End If

        If strMsg <> "" Then MessageBox.Show(strMsg, "DalleRia", MessageBoxButtons.OK)

        ' After the part is rebuilt, the edited values are written back as custom properties, so
        ' the next LoadComponent reads the updated data.
        objCadPart.Update()
        ProcessCustomProperty(objComponent, objCadPart, "", "", "UPDATE")
    End Sub

    ''' <summary>
    ''' Puts the values saved when the part was loaded back into the component and closes.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Without a loaded component or its snapshot file, Cancel simply closes.
        If grdEditModels.SelectedObject IsNot Nothing AndAlso System.IO.File.Exists(m_strFullPathName) Then
            Dim objSaved As Object
            Using fs As New FileStream(m_strFullPathName, FileMode.Open)
                Dim sf As New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))
                objSaved = sf.Deserialize(fs)
            End Using

            ' The fields are copied into the same object so that the design keeps its references.
            Dim objComponent As Object = grdEditModels.SelectedObject
            Dim t As Type = objComponent.GetType
            ' GetFields with DeclaredOnly returns only each class's own fields, including private
            ' ones, so the loop climbs BaseType to reach inherited fields. Read-only fields are
            ' skipped.
            Do While t IsNot Nothing AndAlso t IsNot GetType(Object)
                For Each f As FieldInfo In t.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                    If Not f.IsInitOnly Then f.SetValue(objComponent, f.GetValue(objSaved))
                Next
                t = t.BaseType
            Loop
            grdEditModels.Refresh()
        End If
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The grid edits the live component, so OK has nothing to copy.
        Me.Close()
    End Sub

    Private Sub frmCadEditModels_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' FormClosing runs for OK, Cancel and the window's close box alike. It releases the CAD
        ' references, then recalculates and repaints the main screen with whatever values the
        ' component now holds.
        grdEditModels.SelectedObject = Nothing
        objCadPart = Nothing
        objCad = Nothing
        myAP = Nothing

        RecalculateALL()
        frmDalnoNex.picScreen.Refresh()
    End Sub

End Class
