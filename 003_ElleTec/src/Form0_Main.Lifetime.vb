Partial Public Class Form0_Main
    Inherits System.Windows.Forms.Form

    '--------------------------------------------------------
    'Propertys Name:Instance Main
    'Returns: 
    'Purpose: Main Enterr Point
    '
    '--------------------------------------------------------
    <System.STAThread()> _
    Public Overloads Shared Sub Main()

        ' Running the default instance makes Form0_Main the main window, so Run returns and the
        ' program ends when it closes. STAThread is needed because Windows Forms controls and
        ' common dialogs require a single-threaded apartment.
        System.Windows.Forms.Application.Run(My.Forms.Form0_Main)

    End Sub


    '--------------------------------------------------------
    'Propertys Name:New
    'Returns: 
    'Purpose: Form New 
    '
    '--------------------------------------------------------
    Public Sub New()
        ' The base Form constructor has to run first, and Visual Basic allows MyBase.New only as
        ' the first statement.
        MyBase.New()

        ' These flags are set before InitializeComponent so that any Handles routine raised while
        ' the designer code sets control properties already sees their starting values.
        CollectingXmlData = True
        MessageFP90FwRel = False
        RalnoVexSetting = False

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    '--------------------------------------------------------
    'Propertys Name:Dispose
    'Returns: 
    'Purpose: Windows Form Designer generated code
    '
    '--------------------------------------------------------
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call. On the finalizer path the managed
        ' components must not be touched, since they may already have been finalized.
        If disposing Then
            ' components stays Nothing when the designer has added no non-visual components.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Call the base on both paths so the window handle and child controls are always released.
        MyBase.Dispose(disposing)
    End Sub


#Region " Windows Form Designer generated code "

#End Region

End Class
