' Reads a text file line by line and, when its third line marks a spur/helical product, converts
' it into the current spur gear pair. The lines go to OpenLegacyDalnoNexSpur, and its result
' replaces the shared gear objects, the assembly's components and the position names. The view is
' then refreshed. blnOpeningFile is raised around the conversion. A False result means the file
' could not be opened or is not a spur file.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Partial Module DefaultGTX

    Public Function OpenDalnoNexFile(ByVal myFileName As String) As Boolean
        Dim mySplit() As String

        Dim objReadStreamLegacy As StreamReader = Nothing

        Dim Posn As Integer
        Dim FN As String

        Posn = InStrRev(myFileName, "\")
        ' Takes the text after the last backslash and drops its last four characters: for
        ' "C:\d\part.txt" Posn is 5 and the length is 13-5-4=4, giving "part". With no backslash,
        ' Posn is 0 and the name starts at the first character.
        FN = VB.Mid(myFileName, Posn + 1, myFileName.Length - Posn - 4)

        Try 'open the new file
            objReadStreamLegacy = My.Computer.FileSystem.OpenTextFileReader(myFileName)
        Catch ex As Exception
            If objReadStreamLegacy IsNot Nothing Then objReadStreamLegacy.Close()
            Return False
        End Try
        ReDim mySplit(0)
        ' Reading stops at end of stream, where Peek gives -1, or at a character code of 0 or 1.
        ' Growing the array after each read leaves one empty slot at the end.
        Do While objReadStreamLegacy.Peek > 1
            mySplit(mySplit.Length - 1) = objReadStreamLegacy.ReadLine
            ReDim Preserve mySplit(mySplit.Length)
        Loop

        objReadStreamLegacy.Close()

        ' Files without the marker on their third line skip conversion but still zoom, refresh and
        ' return True. InStr's position counts as True when it is not zero.
        If mySplit.Length > 2 AndAlso InStr(mySplit(2), "ProductType") Then
            If InStr(mySplit(2), "Spur/Helical") Then
                Dim myCollection As Collection

                blnOpeningFile = True
                myCollection = OpenLegacyDalnoNexSpur(mySplit, FN)

                ' Collection indexes start at 1: item 1 is the pinion, item 2 the gear.
                objSpurGear1 = myCollection.Item(1)
                objSpurGear2 = myCollection.Item(2)

                If objSpurGear1 IsNot Nothing Then
                    objSpurGear1.Name_Component = "SpurPinion"
                    objSpurGear1.Part_Color = Color.DarkRed
                End If
                If objSpurGear2 IsNot Nothing Then
                    objSpurGear2.Name_Component = "SpurGear"
                    objSpurGear2.Part_Color = Color.DarkBlue
                End If
                frmDalnoNex.colGearsRedo()
                ' The spur assembly and its positions take the imported pair in place of the old one.
                objSpurAssy.colAssyComponents.Clear()
                objSpurAssy.colAssyComponents.Add(objSpurGear1)
                objSpurAssy.colAssyComponents.Add(objSpurGear2)
                objAPSpurGear1.strComponentName = objSpurGear1.strName
                objAPSpurGear2.strComponentName = objSpurGear2.strName
                ' It is a design not saved yet: Save asks for its file.
                objSpurAssy.strFullAssyName = Path.GetFileName(FN)
                objSpurAssy.strAssyPath = ""

                ' The first tab is selected before UpdateTABs runs.
                tabDalnoNexSelectedIndex = 0
                UpdateTABs()
            Else
                System.Windows.Forms.MessageBox.Show("Only spur gear files can be converted.", "DalleRia", System.Windows.Forms.MessageBoxButtons.OK)
                Return False
            End If
        End If

        frmDalnoNex.subZoomToFit()
        frmDalnoNex.picScreen.Refresh()
        blnOpeningFile = False
        Return True

    End Function

    ''' <summary>
    ''' The values are explicit, so stored integers map by value and not by declaration order.
    ''' </summary>
    Public Enum SerialNumberType As Integer
        Please_Select = 0
        Use_Inventor_serial_number = 1
        Create_an_ID_for_this_computer = 5
        Use_a_NetHASP = 3
        Use_a_SneakerNetHASP = 4
    End Enum

End Module
