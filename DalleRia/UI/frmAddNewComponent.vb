''' <summary>
''' Creates a component of the chosen type under a name no other component has and appends it to
''' colGears (and to the active assembly's components).
''' </summary>
Public Class frmAddNewComponent

    ''' <summary>
    ''' Each entry is spelled as a component class name, so Load can find the active component's
    ''' type by GetType.Name and btnOK_Click can pick the class by the same text.
    ''' </summary>
    Private Shared ReadOnly m_strTypes() As String = {"Spur", "Bevel", "Sprocket", "GearBelt", "BeltPulley", "WormGearSet", "SplineExternal", "SplineInternal", "CycloidalSet", "Elliptical"}

    Private Sub frmAddNewComponent_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cboType.Items.Clear()
        cboType.Items.AddRange(m_strTypes)
        Dim strActive As String = If(objActiveComponent Is Nothing, "Spur", objActiveComponent.GetType.Name)
        ' If the active component is a WormGearSet, IndexOf gives 5. A type not in the list gives
        ' -1, which Math.Max turns into 0 (Spur). The combo was just cleared, so setting the index
        ' raises SelectedIndexChanged, which fills in the name.
        cboType.SelectedIndex = Math.Max(0, Array.IndexOf(m_strTypes, strActive))
    End Sub

    Private Sub cboType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboType.SelectedIndexChanged
        txtName.Text = UniqueName(cboType.Text)
    End Sub

    Private Function NameTaken(ByVal strName As String) As Boolean
        For Each o As Object In colGears
            ' The comparison ignores case, so "spur01" counts as taken when "Spur01" exists. Each
            ' item in colGears is read late-bound and must expose strName.
            If UCase(o.strName) = UCase(strName) Then Return True
        Next
        Return False
    End Function

    Private Function UniqueName(ByVal strBase As String) As String
        Dim i As Integer = 1
        ' With Spur01 and Spur02 taken, this tries 01, 02 and 03 and returns Spur03. Past 99 the
        ' "00" format gives three digits, for example Spur100.
        Do While NameTaken(strBase & i.ToString("00"))
            i += 1
        Loop
        Return strBase & i.ToString("00")
    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim strName As String = Trim(txtName.Text)
        ' The name is trimmed first, and the duplicate check is the same case-insensitive one that
        ' UniqueName uses.
        If strName = "" OrElse NameTaken(strName) Then
            MessageBox.Show("Give the component a name no other component has.", "DalleRia", MessageBoxButtons.OK)
            Exit Sub
        End If
        Dim objNew As Object
        Select Case cboType.Text
            Case "Bevel" : objNew = New Bevel(strName)
            Case "Sprocket" : objNew = New Sprocket(strName)
            Case "GearBelt" : objNew = New GearBelt(strName)
            Case "BeltPulley" : objNew = New BeltPulley(strName)
            Case "WormGearSet" : objNew = New WormGearSet(strName)
            Case "SplineExternal" : objNew = New SplineExternal(strName)
            Case "SplineInternal" : objNew = New SplineInternal(strName)
            Case "CycloidalSet" : objNew = New CycloidalSet(strName)
            Case "Elliptical" : objNew = New Elliptical(strName)
            ' Case Else covers "Spur" and any text that is not one of the listed types.
            Case Else : objNew = New Spur(strName)
        End Select
        ' Not in a design file until the design is saved.
        objNew.IsDirty = True
        colGears.Add(objNew)
        ' colGears always receives the new component. The active assembly receives it only when
        ' objAssemblyDraviRix exists.
        If objAssemblyDraviRix IsNot Nothing Then objAssemblyDraviRix.colAssyComponents.Add(objNew)
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
