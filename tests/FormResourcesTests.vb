Imports System.Windows.Forms

''' <summary>
''' Every localizable window of the program builds its controls from its own resources (.resx):
''' each one is created as the program creates it, and its title and layout come from them.
''' </summary>
Public Class FormResourcesTests

    <Theory>
    <InlineData("cfgConterDraw")>
    <InlineData("cfgVectorDraw")>
    <InlineData("cfgDischarge")>
    <InlineData("DrawTSVector")>
    <InlineData("form_GoogleMap")>
    <InlineData("configTide")>
    <InlineData("Form_Offset")>
    <InlineData("SelectHeadingForm")>
    <InlineData("cfgOutput")>
    <InlineData("cfgInitialSettings")>
    <InlineData("SelectGGAForm")>
    <InlineData("form_Help")>
    <InlineData("PD0Combine")>
    <InlineData("DialogBatchStart")>
    <InlineData("realtimemode")>
    <InlineData("RulerInfoForm")>
    Public Sub WindowTakesItsLayoutAndTextsFromItsResources(formName As String)
        Dim formType = GetType(VAt._MainForm).Assembly.GetType("VAt." & formName, True)
        Using form = CType(Activator.CreateInstance(formType, True), Form)
            Assert.False(String.IsNullOrEmpty(form.Text))
            Assert.True(form.ClientSize.Width > 0 AndAlso form.ClientSize.Height > 0)
            Dim labelled = AllControls(form).OfType(Of ButtonBase)().ToList()
            Assert.All(labelled, Sub(b) Assert.True(b.Size.Width > 0 AndAlso b.Size.Height > 0, b.Name))
        End Using
    End Sub

    Private Shared Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

End Class
