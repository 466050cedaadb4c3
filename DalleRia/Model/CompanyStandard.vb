''' <summary>
''' Company tooth-form standards: basic-rack coefficients read from CompanyStandards.txt in the
''' options folder, one standard per line:
''' name, addendum coefficient, clearance coefficient, additional clearance, fillet coefficient,
''' pressure angle (degrees). Lines starting with ' are comments. When the file or the entry
''' intIndex is missing, the built-in basic racks below are used.
''' </summary>
Public Class CompanyStandard

    Public Const strFileName As String = "CompanyStandards.txt"

    Private m_intIndex As Short
    Private m_dblAddendumCoefficient As Double = 1
    Private m_dblClearanceCoefficient As Double = 0.25
    Private m_dblClearanceAdditional As Double = 0
    Private m_dblFilletCoefficient As Double = 0.3
    Private m_dblPressureAngle As Double = 20

    Public Property intIndex As Short
        Get
            Return m_intIndex
        End Get
        Set(value As Short)
            m_intIndex = value
        End Set
    End Property

    Public ReadOnly Property dblAddendumCoefficient As Double
        Get
            Return m_dblAddendumCoefficient
        End Get
    End Property

    Public ReadOnly Property dblClearanceCoefficient As Double
        Get
            Return m_dblClearanceCoefficient
        End Get
    End Property

    Public ReadOnly Property dblClearanceAdditional As Double
        Get
            Return m_dblClearanceAdditional
        End Get
    End Property

    Public ReadOnly Property dblFilletCoefficient As Double
        Get
            Return m_dblFilletCoefficient
        End Get
    End Property

    Public ReadOnly Property dblPressureAngle As Double
        Get
            Return m_dblPressureAngle
        End Get
    End Property

    ''' <summary>
    ''' Loads standard intIndex (0 = first line of the file).
    ''' </summary>
    Public Sub ReadCoefficients()
        Dim strFile As String = System.IO.Path.Combine(Default1.Path_Options(), strFileName)
        If System.IO.File.Exists(strFile) Then
            Dim intEntry As Integer = -1
            For Each strLine As String In System.IO.File.ReadAllLines(strFile)
                Dim strText As String = strLine.Trim
                If strText = "" OrElse strText.StartsWith("'") Then Continue For
                intEntry += 1
                If intEntry <> m_intIndex Then Continue For
                Dim strParts() As String = strText.Split(","c)
                If strParts.Length < 6 Then Exit For
                Dim dblValues(4) As Double
                For i As Integer = 0 To 4
                    If Not Double.TryParse(strParts(i + 1).Trim, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dblValues(i)) Then Exit For
                    If i = 4 Then
                        SetCoefficients(dblValues(0), dblValues(1), dblValues(2), dblValues(3), dblValues(4))
                        Exit Sub
                    End If
                Next
                Exit For
            Next
        End If
        ' Built-in basic racks: 20° full depth, 14.5° full depth, 20° stub, 25° full depth.
        Select Case m_intIndex
            Case 1
                SetCoefficients(1, 0.157, 0, 0.209, 14.5)
            Case 2
                SetCoefficients(0.8, 0.2, 0, 0.3, 20)
            Case 3
                SetCoefficients(1, 0.25, 0, 0.3, 25)
            Case Else
                SetCoefficients(1, 0.25, 0, 0.3, 20)
        End Select
    End Sub

    Private Sub SetCoefficients(ByVal a As Double, ByVal c As Double, ByVal cAdd As Double, ByVal f As Double, ByVal pa As Double)
        m_dblAddendumCoefficient = a
        m_dblClearanceCoefficient = c
        m_dblClearanceAdditional = cAdd
        m_dblFilletCoefficient = f
        m_dblPressureAngle = pa
    End Sub

End Class
