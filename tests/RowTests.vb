Imports System.IO
Imports System.Text.RegularExpressions
Imports Xunit
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.CodeController.Interface.BusinessEntities

''' <summary>Adding, validating and removing violations and sanctions.</summary>
Public Class RowTests

    ''' <summary>
    ''' Only meaningful while a combo-box cell is in edit mode, as right after an add-row click.
    ''' CType gives Nothing when no cell is being edited, and throws if the editor is another
    ''' control type.
    ''' </summary>
    Private Shared Function Editor(ByVal s As Screen, ByVal gridName As String) As ComboBox
        Return CType(s.Field(Of DataGridView)(gridName).EditingControl, ComboBox)
    End Function

    <Fact>
    Public Sub AddViolationOffersTheActiveTypesAndStoresTheChosenCode()
        Using s As New Screen()
            Dim grid = s.Field(Of DataGridView)("grdViolations")
            ' A saved row whose code is no longer offered still shows its description, with the
            ' suffix. The editor for new rows lists only DUAL and SALE, so inactive codes are kept
            ' for display but never offered.
            Assert.Equal("Misrepresentation (no longer used)", grid.Rows(0).Cells(1).FormattedValue)
            ' Adding goes from 2 rows to 3. The new entity is stamped with the current
            ' participant's ID and the presenter's current staff ID, and the type cell opens in
            ' edit mode with no validation message yet.
            s.Click("btnViolationsAddRow")
            Dim added = s.View.CurrentParticipantViolation
            Assert.Equal(3, s.Field(Of BindingSource)("bsViolations").Count)
            Assert.Equal(s.View.CurrentParticipant.ID, added.Part_ID)
            Assert.Equal(s.Presenter.CurrentStfpID, added.ModifyStfpID)
            Assert.Empty(s.Messages)
            Dim combo = Editor(s, "grdViolations")
            Assert.Equal({"DUAL", "SALE"}, combo.Items.Cast(Of cCode).Select(Function(c) c.AssignedCd))
            ' Index 1 is SALE. EndEdit commits the combo's choice through the binding, so the
            ' entity holds the code, not the description.
            combo.SelectedIndex = 1
            grid.EndEdit()
            Assert.Equal("SALE", added.ViolationTypeCd)
        End Using
    End Sub

    <Fact>
    Public Sub WithNoTypesToOfferANewRowOpensWithoutAType()
        ' Removes every cCode element for the six violation and sanction codes. The lazy .*? stops
        ' each match at the first closing tag, so neighbouring codes survive. With nothing to
        ' offer, both editors are empty and the new rows keep a Nothing type.
        Using s As New Screen(Function(data) Regex.Replace(data, "<cCode><AssignedCd>(DISQ|WARN|SUSP|DUAL|SALE|MISR)<.*?</cCode>", ""))
            s.Click("btnViolationsAddRow")
            Assert.Empty(Editor(s, "grdViolations").Items)
            Assert.Null(s.View.CurrentParticipantViolation.ViolationTypeCd)
            s.Click("btnSanctionsAddRow")
            Assert.Empty(Editor(s, "grdSanctions").Items)
            Assert.Null(s.View.CurrentParticipantSanction.SanctionTypeCd)
        End Using
    End Sub

    <Fact>
    Public Sub AnInvalidViolationKeepsTheUserOnItsRow()
        Using s As New Screen()
            s.Click("btnViolationsAddRow")
            Dim grid = s.Field(Of DataGridView)("grdViolations")
            ' The edit is committed first so that clearing the type afterwards triggers the rule
            ' message, rather than being overwritten by the editor.
            grid.EndEdit()
            s.View.CurrentParticipantViolation.ViolationTypeCd = Nothing
            Assert.Equal({"Violation Type is required."}, s.Messages)
            ' While the row is invalid, moving to another participant is disabled.
            Assert.False(s.Field(Of BindingNavigator)("bngPrimary").MoveNextItem.Enabled)
            ' A second add is refused: the count stays at 3 and the current cell stays on the
            ' invalid new row, index 2.
            s.Click("btnViolationsAddRow")
            Assert.Equal(3, s.Field(Of BindingSource)("bsViolations").Count)
            Assert.Equal(2, grid.CurrentCell.RowIndex)
        End Using
    End Sub

    <Fact>
    Public Sub RemoveViolationAsksAndIsGoneAfterSave()
        Using s As New Screen()
            ' The grid is focused so that the current violation is the row the remove button acts
            ' on.
            s.Field(Of DataGridView)("grdViolations").Focus()
            Dim removed = s.View.CurrentParticipantViolation
            ' "No" leaves both rows. "Yes" removes the row from the binding source and moves the
            ' entity to the participant's deleted list, so that Save can delete it from the data
            ' file.
            Assert.Equal({"Delete Confirmation"}, s.Click("btnViolationsRemoveRow", "No"))
            Assert.Equal(2, s.Field(Of BindingSource)("bsViolations").Count)
            s.Click("btnViolationsRemoveRow", "Yes")
            Assert.Equal(1, s.Field(Of BindingSource)("bsViolations").Count)
            Assert.Contains(removed, s.View.CurrentParticipant.cParticipantViolationDeletedList)
            s.Host.btnSave.PerformClick()
            Assert.DoesNotContain(removed.ID.ToString(), File.ReadAllText(s.DataFile))
            Assert.Equal(New Date(2026, 11, 2), s.View.CurrentParticipant.cParticipantViolationList.Single().ViolationDt)
        End Using
    End Sub

    <Fact>
    Public Sub AddSanctionWithTheEndBeforeTheStartIsRefused()
        Using s As New Screen()
            ' Sanctions go from 1 to 2, and the current cell lands on the sanction-type column
            ' with only DISQ and WARN offered.
            s.Click("btnSanctionsAddRow")
            Dim grid = s.Field(Of DataGridView)("grdSanctions")
            Dim added = s.View.CurrentParticipantSanction
            Assert.Equal(2, s.Field(Of BindingSource)("bsSanctions").Count)
            Assert.Equal(s.View.CurrentParticipant.ID, added.Part_ID)
            Assert.Equal(s.Field(Of DataGridViewColumn)("colSanctionType").Index, grid.CurrentCell.ColumnIndex)
            Assert.Equal({"DISQ", "WARN"}, Editor(s, "grdSanctions").Items.Cast(Of cCode).Select(Function(c) c.AssignedCd))
            grid.EndEdit()
            ' An end date one day before the start breaks the date-order rule. As with violations,
            ' navigation is disabled and a further add is refused, leaving the count at 2.
            added.EndDt = added.StartDt.AddDays(-1)
            Assert.Equal({"End Date cannot be before Start Date."}, s.Messages)
            Assert.False(s.Field(Of BindingNavigator)("bngPrimary").MoveNextItem.Enabled)
            s.Click("btnSanctionsAddRow")
            Assert.Equal(2, s.Field(Of BindingSource)("bsSanctions").Count)
        End Using
    End Sub

    <Fact>
    Public Sub RemoveSanctionDropsOnlyItsUnsavedSignature()
        Using s As New Screen()
            ' The family's image list is captured before any removal. Removing the saved sanction
            ' leaves one image, so a saved sanction's signature is kept.
            Dim images = s.Presenter.CurrentBenefitFamily.cSignatureImageList
            s.Click("btnSanctionsRemoveRow", "Yes")
            Assert.Equal(1, images.Count)
            Assert.False(s.Field(Of Button)("btnSanctionsRemoveRow").Enabled)
            s.Click("btnSanctionsAddRow")
            s.Field(Of DataGridView)("grdSanctions").EndEdit()
            ' A new image is added and linked to a new sanction by SI_ID. Removing that sanction
            ' also removes the image, bringing the count back to 1, while both removed sanctions
            ' end up in the deleted list.
            Dim signature As New cSignatureImage(s.Presenter.BenefitFamilyID)
            images.Add(signature)
            s.View.CurrentParticipantSanction.SI_ID = signature.ID
            s.Click("btnSanctionsRemoveRow", "Yes")
            Assert.Equal(1, images.Count)
            Assert.Equal(2, s.View.CurrentParticipant.cParticipantSanctionDeletedList.Count)
            ' With no sanctions left, the remove button is disabled.
            Assert.False(s.Field(Of Button)("btnSanctionsRemoveRow").Enabled)
        End Using
    End Sub

End Class
