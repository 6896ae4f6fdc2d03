Imports System.Timers
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Math
Imports System.Data.SqlClient
Imports System.Windows.Forms.DialogResult
Imports System.ComponentModel
Imports nsoftware.IPWorksZip
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.SqlServer.Management.Smo
Imports System.Net.Mail


Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

#Region " Sub/Function Code "

    ''' <summary>
    ''' Writes confirmation files for one transmission, identified by the ach_log value in
    ''' tblmasterboth. Each distinct importno of 100 or more gets its own file. Only importno values
    ''' from 100 upward are treated as batches. If there are none, the user sees a message and
    ''' nothing is written.
    ''' </summary>
    Public Sub ATPEGFileGen(ByVal intATPEGtransno As Integer)
18320:  Try
18325:      Dim drgroup As DataRow
18330:      Dim cmd1 As New SqlClient.SqlCommand
18335:      Dim da1 As New SqlClient.SqlDataAdapter
18340:      Dim ds1 As New DataSet
18345:      Dim cmd2 As New SqlClient.SqlCommand
18350:      Dim da2 As New SqlClient.SqlDataAdapter
18355:      Dim ds2 As New DataSet
18360:      Dim cmdjournal As New SqlClient.SqlCommand
18365:      Dim dajournal As New SqlClient.SqlDataAdapter
18370:      Dim cmdconfirmationfilename As New SqlClient.SqlCommand
18375:      Dim cmdfiledir As New SqlClient.SqlCommand
18380:      Dim dafiledir As New SqlClient.SqlDataAdapter
18385:      Dim dsfiledir As New DataSet
18390:      Dim dsjournal As New DataSet
18395:      Dim drrowimported, drExceptionrow As DataRow
18400:      Dim intImportNo As Integer
18405:      Dim strRow, strrowrejected As String
18410:      Dim strfilepath, strfilename, strfilenameend As String
18415:      Dim swConfirmationFile As StreamWriter
18420:      Dim dteSpecialExpirationDate As Date
18425:      Dim strrejectreason As String
18430:      dteSpecialExpirationDate = Nothing
18435:      strrejectreason = ""
18440:      Dim strdelimiter As String
18445:      strdelimiter = ","

18450:      Select Case intDatabase
                ' When intDatabase is 1, the method returns at once. It writes no file and shows
                ' no message, so the caller gets no sign that nothing was produced.
                Case 1
18455:              Exit Sub
                ' Case 2 only leaves the Select. Any value other than 1 also falls through to file
                ' generation, because there is no Case Else.
                Case 2
18465:              Exit Select
            End Select

18470:      If strlicenseid = "5555550100" And rsttblPersistent.Fields("CustomCode").Value = 274 Then
18475:          dteSpecialExpirationDate = CDate("11/15/2008")
18480:          If Date.Today > dteSpecialExpirationDate Then
18485:              MessageBox.Show("The System cannot continue without updated license codes.")
18490:              Exit Sub
18495:          End If
18500:      Else
                'continue
18505:      End If

18510:      cmdfiledir.Connection = cnnhome
18515:      cmdfiledir.CommandType = CommandType.Text
18520:      cmdfiledir.CommandText = ("Select text1, text2 from tblpersistent")
18525:      dafiledir.SelectCommand = cmdfiledir
18530:      dafiledir.Fill(dsfiledir)

18535:      If Len(dsfiledir.Tables(0).Rows(0).Item("text1")) < 1 Then
18540:          strfilepath = globalstrdefaultdirVB
18545:      Else
18550:          strfilepath = dsfiledir.Tables(0).Rows(0).Item("text1")
18555:          If Directory.Exists(strfilepath) Then
18560:          Else
18565:              strfilepath = globalstrdefaultdirVB
18570:          End If
18575:      End If

18580:      If Len(dsfiledir.Tables(0).Rows(0).Item("text2")) < 1 Then
18585:          strfilenameend = "Confirmation.txt"
18590:      Else
18595:          strfilenameend = dsfiledir.Tables(0).Rows(0).Item("text2")
18600:      End If

18605:      cmd1.Connection = cnnhome
18610:      cmd1.CommandType = CommandType.Text

18615:      cmd1.CommandText = "select importno from tblmasterboth where (ach_log = " & CStr(intATPEGtransno) & " AND importno >= 100) GROUP BY importno"
18620:      da1.SelectCommand = cmd1
18625:      da1.Fill(ds1)
18630:
18635:      If ds1.Tables(0).Rows.Count = 0 Then
18640:          MessageBox.Show("No records with that transmission number")
18645:          Exit Sub
18650:      End If

18655:      For Each drgroup In ds1.Tables(0).Rows
18660:          strfilename = ""
18665:          intImportNo = drgroup.Item("importno")
18670:          cmdconfirmationfilename.Connection = cnnhome
18675:          cmdconfirmationfilename.CommandType = CommandType.Text
18680:          cmdconfirmationfilename.CommandText = "Select FileNameNoPath from tblimportlogbank where importno = " & CStr(intImportNo) & ""
18685:          strfilename = cmdconfirmationfilename.ExecuteScalar
18690:          strfilename = strfilename & strfilenameend
18695:
18700:          Try
18705:              swConfirmationFile = New StreamWriter(Path.Combine(strfilepath, strfilename), False)
18710:          Catch ex As Exception
18715:              swConfirmationFile = New StreamWriter(globalstrdefaultdirVB & "\" & strfilename, False)
18720:          End Try

                ' The Finally closes this import's file even when a query or write throws. The
                ' exception then reaches the outer Catch, which shows the error box and ends the
                ' loop, so later importno values get no file. Rows go out in a fixed order: credit
                ' rejects (Text10 "1"), then debit rejects ("6"), then accepted rows. Rejected
                ' rows carry fifteen zeros where accepted rows carry fldACHDetailSequenceNumber,
                ' and end with reasons joined by "/". For example, DateInvalid and
                ' ACH_AccountINvalid both True give "1:Invalid Date/4:Invalid Account Number". An
                ' accepted Amount of 12.5 is written as "12.50".
                Try

                ' create rejected transaction
18725:          cmd2.Connection = cnnhome
18730:          cmd2.CommandType = CommandType.Text

18735:          cmd2.CommandText = "Select Text10, ACH_Routing_ABA, ACH_Account, ACH_CheckingorSavings, Amount, Description, Text3, Text1, Text11, Text12, Text13, Text14, Text15, DateInvalid, AmountInvalid, ACH_Routing_ABAInvalid, ACH_AccountINvalid, NotonFile_Invalid from tblholdingglunimported where importno = " & CStr(intImportNo) & " "
18740:          da2.SelectCommand = cmd2
18745:          ds2.Clear()
18750:          ds2 = New DataSet
18755:          da2.Fill(ds2)
18760:
18765:          For Each drExceptionrow In ds2.Tables(0).Rows
18770:              If drExceptionrow("Text10") Is System.DBNull.Value Then
                        'skip
18775:              Else
18780:                  If drExceptionrow("Text10") = "1" Then 'credit

18785:                      strrowrejected = drExceptionrow("Text10") & strdelimiter
18790:                      strrowrejected = strrowrejected & drExceptionrow("ACH_Routing_ABA") & strdelimiter
18795:                      strrowrejected = strrowrejected & drExceptionrow("ACH_Account") & strdelimiter
18800:                      strrowrejected = strrowrejected & drExceptionrow("ACH_Checkingorsavings") & strdelimiter
18805:                      strrowrejected = strrowrejected & drExceptionrow("Amount") & strdelimiter
18810:                      strrowrejected = strrowrejected & drExceptionrow("Description") & strdelimiter
18815:                      strrowrejected = strrowrejected & drExceptionrow("Text3") & strdelimiter
18820:                      strrowrejected = strrowrejected & drExceptionrow("Text1") & strdelimiter
18825:                      strrowrejected = strrowrejected & drExceptionrow("Text11") & strdelimiter
18830:                      strrowrejected = strrowrejected & drExceptionrow("Text12") & strdelimiter
18835:                      strrowrejected = strrowrejected & drExceptionrow("Text13") & strdelimiter
18840:                      strrowrejected = strrowrejected & drExceptionrow("Text14") & strdelimiter
18845:                      strrowrejected = strrowrejected & drExceptionrow("Text15") & strdelimiter
18850:                      strrowrejected = strrowrejected & "000000000000000" & strdelimiter
18855:                      strrowrejected = strrowrejected & "Rejected"

18860:                      strrejectreason = ""

18865:                      If drExceptionrow("DateInvalid") = True Then
18870:                          strrejectreason = "1:Invalid Date"
18875:                      End If

18880:                      If drExceptionrow("AmountInvalid") = True Then
18885:                          If Len(strrejectreason) > 0 Then
18890:                              strrejectreason = strrejectreason & "/2:Invalid Amount"
18895:                          Else
18900:                              strrejectreason = "2:Invalid Amount"
18905:                          End If
18910:                      End If

18915:                      If drExceptionrow("ACH_Routing_ABAInvalid") = True Then
18920:                          If Len(strrejectreason) > 0 Then
18925:                              strrejectreason = strrejectreason & "/3:Invalid Routing Number"
18930:                          Else
18935:                              strrejectreason = "3:Invalid Routing Number"
18940:                          End If

18945:                      End If

18950:                      If drExceptionrow("ACH_AccountINvalid") = True Then
18955:                          If Len(strrejectreason) > 0 Then
18960:                              strrejectreason = strrejectreason & "/4:Invalid Account Number"
18965:                          Else
18970:                              strrejectreason = "4:Invalid Account Number"
18975:                          End If
18980:                      End If

18985:                      If drExceptionrow("NotonFile_Invalid") = True Then
18990:                          If Len(strrejectreason) > 0 Then
18995:                              strrejectreason = strrejectreason & "/5:Invalid Lookup"
19000:                          Else
19005:                              strrejectreason = "5:Invalid Lookup"
19010:                          End If
19015:                      End If

19020:                      strrowrejected = strrowrejected & strdelimiter & strrejectreason

19025:                      swConfirmationFile.Write(strrowrejected)
19030:                      swConfirmationFile.WriteLine()
19035:                  Else
                            'continue
19040:                  End If
19045:              End If
19050:          Next

19055:          For Each drExceptionrow In ds2.Tables(0).Rows
19060:              If drExceptionrow("Text10") Is System.DBNull.Value Then
                        'skip
19065:              Else


19070:                  If drExceptionrow("Text10") = "6" Then ' debit reject

19075:                      strrowrejected = drExceptionrow("Text10") & strdelimiter
19080:                      strrowrejected = strrowrejected & drExceptionrow("ACH_Routing_ABA") & strdelimiter
19085:                      strrowrejected = strrowrejected & drExceptionrow("ACH_Account") & strdelimiter
19090:                      strrowrejected = strrowrejected & drExceptionrow("ACH_Checkingorsavings") & strdelimiter
19095:                      strrowrejected = strrowrejected & drExceptionrow("Amount") & strdelimiter
19100:                      strrowrejected = strrowrejected & drExceptionrow("Description") & strdelimiter
19105:                      strrowrejected = strrowrejected & drExceptionrow("Text3") & strdelimiter
19110:                      strrowrejected = strrowrejected & drExceptionrow("Text1") & strdelimiter
19115:                      strrowrejected = strrowrejected & drExceptionrow("Text11") & strdelimiter
19120:                      strrowrejected = strrowrejected & drExceptionrow("Text12") & strdelimiter
19125:                      strrowrejected = strrowrejected & drExceptionrow("Text13") & strdelimiter
19130:                      strrowrejected = strrowrejected & drExceptionrow("Text14") & strdelimiter
19135:                      strrowrejected = strrowrejected & drExceptionrow("Text15") & strdelimiter
19140:                      strrowrejected = strrowrejected & "000000000000000" & strdelimiter
19145:                      strrowrejected = strrowrejected & "Rejected"

19150:                      strrejectreason = ""

19155:                      If drExceptionrow("DateInvalid") = True Then
19160:                          strrejectreason = "1:Invalid Date"
19165:                      End If

19170:                      If drExceptionrow("AmountInvalid") = True Then
19175:                          If Len(strrejectreason) > 0 Then
19180:                              strrejectreason = strrejectreason & "/2:Invalid Amount"
19185:                          Else
19190:                              strrejectreason = "2:Invalid Amount"
19195:                          End If
19200:                      End If

19205:                      If drExceptionrow("ACH_Routing_ABAInvalid") = True Then
19210:                          If Len(strrejectreason) > 0 Then
19215:                              strrejectreason = strrejectreason & "/3:Invalid Routing Number"
19220:                          Else
19225:                              strrejectreason = "3:Invalid Routing Number"
19230:                          End If

19235:                      End If

19240:                      If drExceptionrow("ACH_AccountINvalid") = True Then
19245:                          If Len(strrejectreason) > 0 Then
19250:                              strrejectreason = strrejectreason & "/4:Invalid Account Number"
19255:                          Else
19260:                              strrejectreason = "4:Invalid Account Number"
19265:                          End If
19270:                      End If

19275:                      If drExceptionrow("NotonFile_Invalid") = True Then
19280:                          If Len(strrejectreason) > 0 Then
19285:                              strrejectreason = strrejectreason & "/5:Invalid Lookup"
19290:                          Else
19295:                              strrejectreason = "5:Invalid Lookup"
19300:                          End If
19305:                      End If

19310:                      strrowrejected = strrowrejected & strdelimiter & strrejectreason

19315:                      swConfirmationFile.Write(strrowrejected)
19320:                      swConfirmationFile.WriteLine()
19325:                  Else
                            'continue
19330:                  End If
19335:              End If
19340:          Next


                ' create accepted transactions
19345:          cmdjournal.Connection = cnnhome
19350:          cmdjournal.CommandType = CommandType.Text

19355:          cmdjournal.CommandText = "Select Text10, ACH_Routing_ABA, ACH_Account, ACH_CheckingorSavings, Amount, Description, Text3, Text1, Text11, Text12, Text13, Text14, Text15, fldACHDetailSequenceNumber from tblmasterboth where importno = " & CStr(intImportNo) & " "
19360:          dajournal.SelectCommand = cmdjournal
19365:          dsjournal.Clear()
19370:          dsjournal = New DataSet
19375:          dajournal.Fill(dsjournal)
19380:
19385:          For Each drrowimported In dsjournal.Tables(0).Rows

19390:              strRow = drrowimported("Text10") & strdelimiter
19395:              strRow = strRow & drrowimported("ACH_Routing_ABA") & strdelimiter
19400:              strRow = strRow & drrowimported("ACH_Account") & strdelimiter
19405:              If drrowimported("ACH_CheckingorSavings") = 0 Then
19410:                  strRow = strRow & "chk" & strdelimiter
19415:              Else
19420:                  strRow = strRow & "sav" & strdelimiter
19425:              End If
19430:              strRow = strRow & Microsoft.VisualBasic.Strings.Format(drrowimported("Amount"), "0.00") & strdelimiter
19435:              strRow = strRow & drrowimported("Description") & strdelimiter
19440:              strRow = strRow & drrowimported("Text3") & strdelimiter
19445:              strRow = strRow & drrowimported("Text1") & strdelimiter
19450:              strRow = strRow & drrowimported("Text11") & strdelimiter
19455:              strRow = strRow & drrowimported("Text12") & strdelimiter
19460:              strRow = strRow & drrowimported("Text13") & strdelimiter
19465:              strRow = strRow & drrowimported("Text14") & strdelimiter
19470:              strRow = strRow & drrowimported("Text15") & strdelimiter
19475:              strRow = strRow & drrowimported("fldACHDetailSequenceNumber") & strdelimiter
19480:              strRow = strRow & "Accepted"

19485:              swConfirmationFile.Write(strRow)
19490:              swConfirmationFile.WriteLine()
19495:          Next

                Finally
19500:              swConfirmationFile.Close()
                End Try
19505:      Next
19510:
19515:      cmd1.Dispose()
19520:      cmd2.Dispose()
19525:      cmdjournal.Dispose()
19530:      cmdconfirmationfilename.Dispose()

19535:  Catch ex As Exception
19540:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmMainNET.ATPEGFileGen " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
19545:  End Try

    End Sub

#End Region


End Class
