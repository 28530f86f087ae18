Public Class Regis

    ''' <summary>
    ''' The Registration notice, scaled by the main window's view factor f.
    ''' </summary>
    Public Sub New(ByVal f As Single)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.Scale(New SizeF(f, f))
        For Each ctrl As Control In Controls
            ctrl.Font = New Font(ctrl.Font.FontFamily, f * ctrl.Font.Size, ctrl.Font.Style)
        Next ctrl
    End Sub

End Class
