''' <summary>
''' Lets the user choose a change date and reports the result through bolChangeDateApplyClicked and
''' dtNewChangeDate, which are declared outside this class and read after the form closes.
''' </summary>
Public Class frmChangeDates

    Private Sub cmdApplyDates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApplyDates.Click
        ' Dates before today need confirmation; Cancel keeps the form open.
        If udtChangeDate.Value < Date.Today Then
            Dim msResult As Windows.Forms.DialogResult
            msResult = MessageBox.Show("You have selected a date prior to today.  Click OK to continue, or Cancel to return to the date selection", "Prior Date Selected", MessageBoxButtons.OKCancel)
            If msResult = Windows.Forms.DialogResult.Cancel Then
                bolChangeDateApplyClicked = False
                Exit Sub
            End If
        End If

        bolChangeDateApplyClicked = True
        ' On cancel, dtNewChangeDate keeps its previous value.
        dtNewChangeDate = udtChangeDate.Value
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        bolChangeDateApplyClicked = False
        Me.Close()
    End Sub


End Class
