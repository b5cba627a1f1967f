Option Strict Off
Option Explicit On
Imports System.Text

Imports VB = Microsoft.VisualBasic
Partial Public Class oqsF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the customer named in cust_oqs_nameCO0 for today's date, builds the medication request
    ''' XML from the insurance fields and writes it to the OQS output folder; a failed load only
    ''' shows a message and writes nothing.
    ''' </summary>
    Private Sub yzk01reqB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles yzk01reqB.Click

        Dim STmake_out As String = ""
        Dim STerr As String = ""
        Dim readCON As System.Data.OleDb.OleDbConnection = Nothing

        Try

            readCON = OpenNewTyouzaiCON()
            If DataCustInOut(readCON, "", cust_oqs_nameCO0.Text, VB.Format(Now, "yyyy/MM/dd"), 2) = True Then

                ' The request ID joins a fixed prefix, NumChoice(C_code) and the current time to
                ' the second; the period runs from the front picker's month to the back picker's
                ' month as yyyyMM, and SinsuS_bangou is split at its underscore into two fields.
                STmake_out = MakeSiquc01reqYZK( _
                SinsuS_no, _
                SinsuS_kigou, _
                LeftStrS(SinsuS_bangou, "_"), _
                RightStr(SinsuS_bangou, "_"), _
                "TAyzk01req" & NumChoice(C_code) & VB.Format(Now, "yyyyMMddHHmmss"), _
                VB.Format(oqsFrontDTP.Value, "yyyyMM"), _
                VB.Format(oqsBackDTP.Value, "yyyyMM"), _
                "", "2", "1", "")

            Else
                STerr = STerr & ScustS_name & "様のデータ読み込みに失敗しました" & vbCrLf

            End If
            ' Closing and clearing readCON here means the Finally block closes it only when an
            ' exception came before this point.
            CloseNewTyouzaiCON(readCON)
            readCON = Nothing
            If Len(STerr) > 0 Then
                MsgBox(STerr)
                Exit Sub
            End If

            Dim enc As System.Text.Encoding = New UTF8Encoding(False)
            ' Written as UTF-8 without a byte order mark; the name holds today's date plus the
            ' number ContinueNoOQS gives for YZKsiquc01reqNo.dat.
            My.Computer.FileSystem.WriteAllText(IniB.Sout_folderOQS & "\YZKsiquc01req_" & Format(Now, "yyyyMMdd") & ContinueNoOQS("YZKsiquc01reqNo.dat") & ".xml", STmake_out, False, enc)

            If Len(STerr) > 0 Then
                STerr = "薬剤情報閲覧要求ファイルを出力しました。" & vbCrLf & vbCrLf & STerr
            Else
                STerr = "薬剤情報閲覧要求ファイルを出力しました。"
            End If
            MsgBox(STerr)

        Catch ex As Exception
            ' Any exception, including a failed file write, is shown as its full text instead of
            ' being rethrown.
            MessageBox.Show(ex.ToString)

        Finally
            If readCON IsNot Nothing Then CloseNewTyouzaiCON(readCON)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the medication request, but builds the specific health checkup request with no
    ''' period arguments and uses its own counter file.
    ''' </summary>
    Private Sub tkk01reqB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tkk01reqB.Click

        Dim STmake_out As String = ""
        Dim STerr As String = ""
        Dim readCON As System.Data.OleDb.OleDbConnection = Nothing

        Try

            readCON = OpenNewTyouzaiCON()
            ' The load uses mode 2 and today's date, as in the medication request; on failure the
            ' customer name is reported and no file is written.
            If DataCustInOut(readCON, "", cust_oqs_nameCO0.Text, VB.Format(Now, "yyyy/MM/dd"), 2) = True Then

                STmake_out = MakeSiquc01reqTKK( _
                SinsuS_no, _
                SinsuS_kigou, _
                LeftStrS(SinsuS_bangou, "_"), _
                RightStr(SinsuS_bangou, "_"), _
                "TAtkk01req" & NumChoice(C_code) & VB.Format(Now, "yyyyMMddHHmmss"), _
                "2", "")


            Else
                STerr = STerr & ScustS_name & "様のデータ読み込みに失敗しました" & vbCrLf

            End If
            CloseNewTyouzaiCON(readCON)
            readCON = Nothing
            If Len(STerr) > 0 Then
                MsgBox(STerr)
                Exit Sub
            End If

            Dim enc As System.Text.Encoding = New UTF8Encoding(False)
            ' Each request type keeps its own sequence in TKKsiquc01reqNo.dat, so two files
            ' written on the same day get different names.
            My.Computer.FileSystem.WriteAllText(IniB.Sout_folderOQS & "\TKKsiquc01req_" & Format(Now, "yyyyMMdd") & ContinueNoOQS("TKKsiquc01reqNo.dat") & ".xml", STmake_out, False, enc)

            If Len(STerr) > 0 Then
                STerr = "特定健診情報閲覧要求ファイルを出力しました。" & vbCrLf & vbCrLf & STerr
            Else
                STerr = "特定健診情報閲覧要求ファイルを出力しました。"
            End If
            MsgBox(STerr)

        Catch ex As Exception
            MessageBox.Show(ex.ToString)

        Finally
            If readCON IsNot Nothing Then CloseNewTyouzaiCON(readCON)
        End Try

    End Sub
    Private Sub qualClearB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles qualClearB.Click
        ' Only empties the qualLI list box.
        qualLI.Items.Clear()
    End Sub
End Class
