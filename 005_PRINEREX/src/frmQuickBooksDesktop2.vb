''' <summary>
''' Renumbers QuickBooks checks and bill payment checks that are listed in a local table. Each
''' button reads rows of tblMasterboth of one Text8 type through the shared cnnhomeADODB connection.
''' For each row it loads the QuickBooks entry given by the row's Text12 value through an nsoftware
''' InQB component, clears its to-be-printed flag, gives it the next reference number counting up
''' from the txtCheckSeed value, and writes it back. Button1 handles every check row, while Button2
''' and Button3 handle at most four rows and show each one in a message box.
''' </summary>
Public Class frmQuickBooksDesktop2
    ''' <summary>
    ''' Each handler sets this to the same application name before copying it into its component.
    ''' </summary>
    Dim QBConnectionString As String

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        'declare the connection string to work with the QuickBooks dataset.
        QBConnectionString = "ApplicationName=""Sample Ledger Tools"""

        Dim test As nsoftware.InQB.Check

        test = New nsoftware.InQB.Check
        test.QBConnectionString = QBConnectionString
        test.QBXMLVersion = "6.0"

        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset


        strSQL = "SELECT * FROM tblMasterboth WHERE Text8 = 'Check'"
        rs.Open(strSQL, cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset,
           ADODB.LockTypeEnum.adLockOptimistic, -1)

        ' The Finally closes the recordset even when the seed conversion or a QuickBooks call
        ' throws, and the exception still propagates.
        Try
        Dim intSeed As Integer
        ' The text is converted to Integer implicitly, so a non-numeric seed throws here.
        intSeed = txtCheckSeed.Text

        Dim intCounter As Integer
        intCounter = 0

        ' An empty result skips the loop, and the message then reports 0.
        If Not rs.EOF Then rs.MoveFirst()
        Do While Not rs.EOF

            ' Reset runs before each Get so that one component object can serve every row.
            test.Reset()
            test.Get(rs.Fields("Text12").Value)


            test.IsToBePrinted = False
            ' With a seed of 500, the first row gets 500, the second 501, and so on.
            test.RefNumber = intSeed + intCounter
            intCounter = intCounter + 1
            test.Update()

            rs.MoveNext()

        Loop

        ' intCounter equals the number of rows updated.
        MessageBox.Show("Done checks " & intCounter)
        Finally
            rs.Close()
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        'declare the connection string to work with the QuickBooks dataset.
        QBConnectionString = "ApplicationName=""Sample Ledger Tools"""

        Dim test As nsoftware.InQB.Check

        test = New nsoftware.InQB.Check
        test.QBConnectionString = QBConnectionString
        test.QBXMLVersion = "6.0"

        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset


        strSQL = "SELECT * FROM tblMasterboth WHERE Text8 = 'Check'"
        rs.Open(strSQL, cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset,
           ADODB.LockTypeEnum.adLockOptimistic, -1)

        Dim intSeed As Integer
        intSeed = txtCheckSeed.Text

        Dim intCounter As Integer
        intCounter = 0

        If Not rs.EOF Then rs.MoveFirst()
        Do While Not rs.EOF
            ' Rows one to four run with intCounter 0 to 3. At a fifth row intCounter is 4, so the
            ' handler shows 4, calls Update again on the fourth loaded entry, closes the recordset
            ' and leaves without the Done message.
            If intCounter > 3 Then
                MessageBox.Show(intCounter)
                test.Update()
                rs.Close()
                Exit Sub
            End If
            test.Reset()
            test.Get(rs.Fields("Text12").Value)
            ' One dialog per row shows its details before the entry is changed.
            MessageBox.Show(rs.Fields("Description").Value & " " & rs.Fields("Date").Value & " " & rs.Fields("Amount").Value)

            test.IsToBePrinted = False
            test.RefNumber = intSeed + intCounter
            intCounter = intCounter + 1
            test.Update()

            rs.MoveNext()

        Loop
        rs.Close()

        MessageBox.Show("Done checks " & intCounter)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        'declare the connection string to work with the QuickBooks dataset.
        QBConnectionString = "ApplicationName=""Sample Ledger Tools"""

        Dim test As nsoftware.InQB.Billpayment

        test = New nsoftware.InQB.Billpayment
        test.QBConnectionString = QBConnectionString
        test.QBXMLVersion = "6.0"

        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset


        ' Same loop as Button2, but over bill payment rows with the Billpayment component.
        strSQL = "SELECT * FROM tblMasterboth WHERE Text8 = 'Bill Pmt -Check'"
        rs.Open(strSQL, cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset,
           ADODB.LockTypeEnum.adLockOptimistic, -1)

        Dim intSeed As Integer
        intSeed = txtCheckSeed.Text

        Dim intCounter As Integer
        intCounter = 0

        If Not rs.EOF Then rs.MoveFirst()
        Do While Not rs.EOF

            If intCounter > 3 Then
                MessageBox.Show(intCounter)
                test.Update()
                rs.Close()
                Exit Sub
            End If

            test.Reset()
            test.Get(rs.Fields("Text12").Value)
            MessageBox.Show(rs.Fields("Description").Value & " " & rs.Fields("Date").Value & " " & rs.Fields("Amount").Value)


            test.IsToBePrinted = False
            test.RefNumber = intSeed + intCounter
            intCounter = intCounter + 1
            test.Update()

            rs.MoveNext()

        Loop
        rs.Close()

        ' This is reached only when the query returns four rows or fewer.
        MessageBox.Show("Done checks " & intCounter)
    End Sub


End Class
