Option Strict On
Option Explicit On

Namespace Global.DraviRix.My

    ''' <summary>My.Computer, My.Application and My.Forms of the program for code in DraviRix.</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MyProject

        ''' <summary>
        ''' Forwards to the DalleRia project's My.Computer, so code in the DraviRix namespace that
        ''' writes My.Computer reaches that property rather than a separate one. The value is read
        ''' again on each access and not cached here.
        ''' </summary>
        Friend ReadOnly Property Computer() As Global.DalleRia.My.MyComputer
            Get
                Return Global.DalleRia.My.MyProject.Computer
            End Get
        End Property

        ''' <summary>
        ''' Only the DraviRix module exposes Application. The DraviRixSE and DalnoNex modules below
        ''' omit it, so My.Application is not available through them.
        ''' </summary>
        Friend ReadOnly Property Application() As Global.DalleRia.My.MyApplication
            Get
                Return Global.DalleRia.My.MyProject.Application
            End Get
        End Property

        Friend ReadOnly Property Forms() As Global.DalleRia.My.MyProject.MyForms
            Get
                Return Global.DalleRia.My.MyProject.Forms
            End Get
        End Property
    End Module

End Namespace

Namespace Global.DraviRixSE.My

    ''' <summary>My.Computer and My.Forms of the program for code in DraviRixSE.</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MyProject

        ''' <summary>
        ''' DraviRixSE gets only Computer and Forms, each passing straight through to the matching
        ''' DalleRia member.
        ''' </summary>
        Friend ReadOnly Property Computer() As Global.DalleRia.My.MyComputer
            Get
                Return Global.DalleRia.My.MyProject.Computer
            End Get
        End Property

        Friend ReadOnly Property Forms() As Global.DalleRia.My.MyProject.MyForms
            Get
                Return Global.DalleRia.My.MyProject.Forms
            End Get
        End Property
    End Module

End Namespace

Namespace Global.DalnoNex.My

    ''' <summary>My.Forms of the program for code in DalnoNex.</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MyProject

        ''' <summary>
        ''' DalnoNex code can reach only My.Forms through this module, which again forwards to
        ''' DalleRia's form collection.
        ''' </summary>
        Friend ReadOnly Property Forms() As Global.DalleRia.My.MyProject.MyForms
            Get
                Return Global.DalleRia.My.MyProject.Forms
            End Get
        End Property
    End Module

End Namespace

Namespace Global.DraviRixSE.My.Resources

    Friend Module Resources
        ''' <summary>
        ''' Exposes one DalleRia bitmap resource under the DraviRixSE resource namespace, and each
        ''' read goes through DalleRia's own resource accessor.
        ''' </summary>
        Friend ReadOnly Property ServiceFactors2() As System.Drawing.Bitmap
            Get
                Return Global.DalleRia.My.Resources.Resources.ServiceFactors2
            End Get
        End Property
    End Module

End Namespace
