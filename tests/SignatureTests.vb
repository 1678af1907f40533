Imports System.IO
Imports System.Reflection
Imports Xunit
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects

''' <summary>The signature for a sanction, the pad text, and the reasons for no signature.</summary>
Public Class SignatureTests

    ''' <summary>
    ''' OnMouseDown, OnMouseMove and OnMouseUp are protected on Control, so they are invoked by
    ''' reflection on the pad's single PictureBox. The stroke goes from x 5 on mouse-down to x 60 on
    ''' move and up, all at y 20. Single throws unless there is exactly one PictureBox.
    ''' </summary>
    Private Shared Sub Sign(ByVal pad As Form)
        Dim area = Screen.AllControls(pad).OfType(Of PictureBox)().Single()
        For Each e In {"OnMouseDown", "OnMouseMove", "OnMouseUp"}
            GetType(Control).GetMethod(e, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(area, {New MouseEventArgs(MouseButtons.Left, 1, If(e = "OnMouseDown", 5, 60), 20, 0)})
        Next
    End Sub

    <Fact>
    Public Sub SignatureIsKeptWithTheFamilyAndLinkedToTheSanction()
        Using s As New Screen()
            Dim padText As String = Nothing, personTypes As String() = Nothing
            ' The callback reads the prompt label and the person-type choices before drawing,
            ' because OK is clicked right after it returns.
            Screen.Answering(Sub() s.Field(Of Button)("btnSignature").PerformClick(), {"OK"},
                Sub(pad)
                    padText = Screen.AllControls(pad).OfType(Of Label)().First().Text
                    personTypes = Screen.AllControls(pad).OfType(Of ComboBox)().First().Items.Cast(Of String)().ToArray()
                    Sign(pad)
                End Sub)
            ' The participant's name is inserted into the prompt text. The person types offer a
            ' blank entry, then head of household, then proxy.
            Assert.Equal("I, Rosa Garcia, have been told of this sanction and of my right to a fair hearing.", padText)
            Assert.Equal({"", "Head of Household", "Proxy"}, personTypes)
            ' The new image is appended to the family's list and linked to the current sanction by
            ' SI_ID.
            Dim image = s.Presenter.CurrentBenefitFamily.cSignatureImageList.Last()
            Assert.Equal(image.ID, s.View.CurrentParticipantSanction.SI_ID)
            Assert.Equal(New Byte() {137, 80, 78, 71}, image.CapturedImage.Take(4).ToArray())
            ' The signature button turns off once a signature is taken, and Save writes the
            ' image's ID into the data file.
            Assert.False(s.Field(Of Button)("btnSignature").Enabled)
            s.Host.btnSave.PerformClick()
            Assert.Contains(image.ID.ToString(), File.ReadAllText(s.DataFile))
        End Using
    End Sub

    <Fact>
    Public Sub CancelOrAMissingPadTextTakesNoSignature()
        Using s As New Screen()
            Dim images = s.Presenter.CurrentBenefitFamily.cSignatureImageList
            ' Cancel answers the pad but stores no image and still disables the button.
            Assert.Equal({"Signature Pad"}, s.Click("btnSignature", "Cancel"))
            Assert.False(s.Field(Of Button)("btnSignature").Enabled)
            ' With no pad text for FREN, no dialog opens at all, so the captions are empty and the
            ' family still has only its one image.
            s.Presenter.CurrentBenefitFamily.OutputLanguageCd = "FREN"
            s.Field(Of Button)("btnSignature").Enabled = True
            Assert.Empty(s.Click("btnSignature", "OK"))
            Assert.False(s.Field(Of Button)("btnSignature").Enabled)
            Assert.Equal(1, images.Count)
        End Using
    End Sub

    <Fact>
    Public Sub PadTextIsFoundByTypeAndLanguageAndRequiredWhenValidated()
        Using s As New Screen()
            ' The lookup uses the prompt type and the language code. The Spanish text has a single
            ' prompt with a {0} placeholder for the name.
            Dim entity = s.Presenter.GetSignaturePadEntity("SIGPADT", "SPAN")
            Assert.Equal("Por favor firme abajo, {0}.", entity.SignaturePadPromptList.Single().PromptText)
            Assert.True(s.Presenter.Validate(entity))
            Assert.Empty(s.Messages)
            ' An entity for a language with no text fails validation, and the failure posts its
            ' message to the shell's list.
            Assert.False(s.Presenter.Validate(s.Presenter.GetSignaturePadEntity("SIGPADT", "FREN")))
            Assert.Equal({"Signature Pad Text is required."}, s.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ReasonsForNoSignatureAreTheActiveCodesOfList90()
        Using s As New Screen()
            ' The reasons are the active codes of code type 90, and ReasonList gives their
            ' descriptions in the same order.
            Assert.Equal({"REFU", "UNAB"}, s.Presenter.SignatureReasonList.Select(Function(c) c.AssignedCd))
            Assert.Equal({"Refused to Sign", "Unable to Sign"}, s.Presenter.ReasonList)
            Assert.Equal(90, s.Presenter.CodeType.CodeTypeId)
        End Using
    End Sub

End Class
