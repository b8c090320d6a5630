''' <summary>
''' Main window; IsMdiContainer is set so child windows open inside it.
''' </summary>
Public Class KILLER_C3

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        f = New Form1
        f.MdiParent = Me
        f.Show()

    End Sub

#End Region

End Class
