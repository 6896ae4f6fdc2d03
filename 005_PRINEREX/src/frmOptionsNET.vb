''' <summary>
''' Edits one destination value stored in the first row of tblACH, using a tabbed options form. On
''' load it opens three recordsets on the shared connection cnnhomeADODB if they are not already
''' open, copies fldDestination into the text editor, and sets tab captions or the selected tab from
''' strProductforSetupForm and strTabforSetupForm. On close it writes the text back, saves all three
''' recordsets and raises frmOptionsNet with "REFRESHALL" so a listener can refresh. The close
''' handler relies on the recordsets that Load opened.
''' </summary>
Public Class frmOptionsNET

    ''' <summary>
    ''' Raised once on close, with the three arguments declared by the delegate at the end of the
    ''' class.
    ''' </summary>
    Public Event frmOptionsNet As frmOptionsNeteventhandler

    Private Sub frmOptionsNET_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The text is written back only when a current row exists; with an empty tblACH the edit
        ' is dropped, not inserted as a new row.
        If Not (rsttblACH.BOF Or rsttblACH.EOF) Then
            rsttblACH.Fields("fldDestination").Value = UltraTextEditor1.Text
            rsttblACH.Update()
        End If
        ' Both persistent recordsets are saved without the current-row check used for tblACH.
        rsttblPersistent.Update()
        rsttblPersistent2.Update()

        ' Passes sequence 0 and an empty report name; the action string alone tells the listener
        ' what to do.
        RaiseEvent frmOptionsNet(0, "REFRESHALL", "")

    End Sub

    Private Sub frmOptionsNET_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' A recordset left open by an earlier showing is reused rather than opened again. Opening
        ' an already open recordset raises an error.
        If rsttblACH.State <> ADODB.ObjectStateEnum.adStateOpen Then
            ' A keyset cursor and an optimistic lock let the row be edited and saved on close.
            rsttblACH.Open("SELECT * FROM tblACH", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Debug.Print("OPEN tblACH")
        End If

        If rsttblPersistent.State <> ADODB.ObjectStateEnum.adStateOpen Then
            rsttblPersistent.Open("SELECT * FROM tblPersistent", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        End If
        If rsttblPersistent2.State <> ADODB.ObjectStateEnum.adStateOpen Then
            rsttblPersistent2.Open("SELECT * FROM tblPersistent2", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        End If

        ' Reads the first row. An empty tblACH leaves no current record, so the field is read only when one exists.
        If Not (rsttblACH.BOF Or rsttblACH.EOF) Then
            ' A null field becomes an empty string, because assigning DBNull to Text raises a cast
            ' error.
            If IsDBNull(rsttblACH.Fields("fldDestination").Value) Then
                UltraTextEditor1.Text = ""
            Else
                UltraTextEditor1.Text = rsttblACH.Fields("fldDestination").Value
            End If
        End If

        ' Only "ACH" renames the first two tabs; any other product keeps the designer captions.
        Select Case strProductforSetupForm
            Case Is = "ACH"

                '   =============  ACH TAB FORM

                UltraTabControl1.Tabs(0).Text = "ACH Tab 1"
                UltraTabControl1.Tabs(1).Text = "JK load ACH Tab 2"

        End Select


        Select Case strTabforSetupForm

            ' For "JK1" the form opens on the second tab. The button handler already selects it,
            ' so the next line repeats that selection.
            Case Is = "JK1"
                UltraButton2_Click(sender, e)
                UltraTabControl1.SelectedTab = UltraTabControl1.Tabs(1)

        End Select


    End Sub

    ''' <summary>
    ''' The button handlers have no Handles clause here; Load calls UltraButton2_Click directly.
    ''' </summary>
    Private Sub UltraButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        UltraTabControl1.SelectedTab = UltraTabControl1.Tabs(0)
        UltraLabel1.Text = "This is set when selecting tab 1"
    End Sub

    Private Sub UltraButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        UltraTabControl1.SelectedTab = UltraTabControl1.Tabs(1)

    End Sub

    Private Sub UltraButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        UltraTabControl1.SelectedTab = UltraTabControl1.Tabs(2)
        UltraLabel4.Text = "This is set when selecting tab 3"
    End Sub

    Private Sub UltraButton4_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        UltraTabControl1.SelectedTab = UltraTabControl1.Tabs(3)
        UltraLabel5.Text = "This is set when selecting tab 4"
    End Sub

    ''' <summary>
    ''' Signature of the frmOptionsNet event: a sequence number, an action name and a report name.
    ''' </summary>
    Public Delegate Sub frmOptionsNeteventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)
End Class
