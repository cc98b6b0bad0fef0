Imports MELRINIA

Public Class StartTests
    ' The start creates A2d_Weight as its main form and points Master_M_Form at it.
    <Fact>
    Public Sub Main_form_is_created_with_its_controls()
        Master_M_Form = New A2d_Weight
        Dim f As A2d_Weight = Master_M_Form
        Assert.NotNull(f.btnStart)
        Assert.NotNull(f.DLED_Weight)
        Assert.Contains(f.Controls.Cast(Of Control)(), Function(c) c Is f.GrCurrentReading)
        f.Dispose()
    End Sub
End Class
