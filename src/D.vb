' Removes a product's activation files and folders under the common application data area and
' builds confirmation codes to show or return to the caller. Both deactivation routines first
' close any shell window showing a target folder, wait, then bump each item's creation time by a
' fixed amount, delete it, and check the result. Deactiv handles one file and reports through a
' message box. DeactivMultiple handles groups of files and returns tagged "e=", "s=" and "c="
' strings. zz splits a resource string into six-character chunks, using the offsets kept in no.
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Public Class D
    ''' <summary>
    ''' Untyped field holding a start index and length, used by zz to cut each chunk.
    ''' </summary>
    Public no
    Sub New()
        no = {5, 3}
    End Sub ' New
    Sub Deactiv()
        Dim sFolder, sFil, Conf As String
        Dim Shell
        ' The path is built from the common application data folder, a fixed subfolder, the folder
        ' name in Main_Var.SInfo and the lower-cased sc value with ".dat" appended.
        sFil = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & "Bradetix\" & Main_Var.SInfo.Folder & "\" & Main_Var.SInfo.sc.ToLower & ".dat"
        sFolder = Path.GetDirectoryName(sFil)
        'Close ONLY if Activator folder is oppened.
        Try
            Shell = CreateObject("shell.application")
            For Each sWindow In Shell.Windows
                If sWindow.document.folder.self.Path = sFolder Then
                    sWindow.Quit()
                End If
            Next
            'Delay (time to close the window)
            Threading.Thread.Sleep(1000)

            'Show successful message
            Conf = Main_Var.SInfo.sc & SerialNo.GetANo(sFil) & "." & DateTime.UtcNow.ToBinary.tostring.substring(5, 10)
            ' The confirmation code is built before the file is deleted. Each creation time is
            ' then moved forward by adding a fixed count to its ToBinary value. Any failure from
            ' here, or from the window loop, falls to the single Catch.
            Directory.SetCreationTimeUtc(sFolder, DateTime.FromBinary(Directory.GetCreationTimeUtc(Path.GetDirectoryName(sFil)).ToBinary() + 110000))
            File.SetCreationTimeUtc(sFil, DateTime.FromBinary(File.GetCreationTimeUtc(sFil).ToBinary() + 110000))
            File.Delete(sFil)
            ' The recursive flag removes the folder even if other items remain in it.
            Directory.Delete(Path.GetDirectoryName(sFil), True)
            MsgBox("Complete." & vbNewLine & vbNewLine & "Confirmation code:" & vbNewLine & Conf, vbOKOnly, "Bradetix - Deactivation")
        Catch
            'On a fail
            MsgBox("There was some problems during Deactivation process." & vbNewLine &
                   "Please try Activate and Deactivate again.", vbOKOnly, "Bradetix - Deactivation")
        End Try
    End Sub 'Deactiv

    ''' <summary>
    ''' Each lArr entry is a list of file paths; the folder of its first path is treated as that
    ''' group's folder.
    ''' </summary>
    Function DeactivMultiple(lArr As ArrayList) As ArrayList
        Dim sFolder, sFil As String
        Dim Shell, sWindow As Object
        Dim iClose As Integer = 0
        Dim iDate As Long
        Dim tResult As String
        Dim Conf As New ArrayList

        For i = 0 To lArr.Count - 1
            Try
                'Find the path(Folder)
                sFolder = Path.GetDirectoryName(lArr(i)(0))
                'Close ONLY if Activator folder is oppened.
                Shell = CreateObject("shell.application")
                For Each sWindow In Shell.Windows
                    If sWindow.document.folder.self.Path = sFolder Then
                        sWindow.Quit()
                        iClose += 1
                    End If
                Next

            Catch
                'On a fail
                MsgBox("There was some problems during Deactivation process." & vbNewLine &
                       "Please try Activate and Deactivate again." & vbNewLine & vbNewLine & "(Error 01)", vbOKOnly, "Bradetix - Deactivation")
            End Try
        Next
        ' The pause only happens when at least one window was actually closed.
        If iClose > 0 Then
            Threading.Thread.Sleep(1000)
        End If

        For i = 0 To lArr.Count - 1
            Try
                'Find the path(Folder)
                sFolder = Path.GetDirectoryName(lArr(i)(0))

                'Re-writing created date, and delete folder, and files.
                iDate = Directory.GetCreationTimeUtc(sFolder).ToBinary()
                tResult = ""
                Dim tErr As String = ""
                Dim j
                For j = 0 To lArr(i).count - 1
                    sFil = lArr(i)(j).ToString
                    Dim fDate As Long = File.GetCreationTimeUtc(sFil).ToBinary
                    ' An "e=" entry is inserted at the front for every file whose name matches sc,
                    ' as long as an email is set.
                    If Main_Var.SInfo.sc.ToLower = Path.GetFileNameWithoutExtension(sFil).ToLower And PxMain.lEmail <> "" Then
                        ' 'e=' stands for Email address
                        Conf.Insert(0, "e=" + PxMain.lEmail)
                    End If
                    If i = 0 And j = 0 Then
                        ' 's=' stands for Serial number
                        Conf.Add("s=" & SerialNo.GetANo(sFil).Substring(5))
                    End If
                    If j = 0 Then
                        'c=
                        Dim intSerial As String = SerialNo.GetANo(sFil).Substring(0, 5)
                        Dim intF As Integer = CInt(intSerial)
                        ' Worked example: intSerial "01000" with i = 0 gives 1000 × 23 = 23000.
                        ' The last digit "0" plus Substring(0, 3) "230" then give "1 ABC023001000"
                        ' for a file named abc.
                        Dim Result As Integer = intF * (23 + i)
                        Dim strResult As String = Result.ToString
                        tResult = (i + 1).ToString &
                            " " & Path.GetFileNameWithoutExtension(sFil).ToUpper &
                            strResult(strResult.Count - 1) &
                            strResult.Substring(strResult.Count - 5, 3) & intSerial
                    End If
                    Try
                        'Re-create date for the file
                        File.SetCreationTimeUtc(sFil, DateTime.FromBinary(fDate + 120000))
                    Catch
                    End Try
                    ' Error digits build up in tErr. A "2" means the file's time did not change
                    ' and a "6" means the file still exists. For the folder, "0" and "8" mean the
                    ' same.
                    If (fDate + 120000) <> File.GetCreationTimeUtc(sFil).ToBinary() Then
                        tErr &= "2"
                    End If
                    Try
                        File.Delete(sFil)
                    Catch
                    End Try
                    If File.Exists(sFil) Then
                        tErr &= "6"
                    End If
                Next

                'Re-create date for the folder and delete it.
                Try
                    Directory.SetCreationTimeUtc(sFolder, DateTime.FromBinary(iDate + 130000))
                Catch
                End Try
                If (iDate + 130000) <> Directory.GetCreationTimeUtc(sFolder).ToBinary() Then
                    tErr &= "0"
                End If
                Try
                    ' Unlike Deactiv, this call is not recursive, so the delete fails and adds "8"
                    ' if anything is left in the folder.
                    Directory.Delete(sFolder)
                Catch
                End Try
                If Directory.Exists(sFolder) Then
                    tErr &= "8"
                End If
                ' A group's "c=" entry is dropped entirely when its folder timestamp check failed.
                If tErr.IndexOf("0") = -1 Then
                    Conf.Add("c=" & tResult & "C" & tErr)
                End If

            Catch
                'On a fail
                MsgBox("There was some problems during Deactivation process." & vbNewLine &
                    "Please try Activate and Deactivate again." & vbNewLine & vbNewLine & "(Error 02)", vbOKOnly, "Bradetix - Deactivation")
            End Try
        Next

        Return Conf

    End Function 'DeactivMultiple

    Function zz() As ArrayList
        Dim sRes As String = My.Resources.fn_Z0402.ToString
        Dim chunkSize As Double = 6
        Dim counter As Integer = 0
        ' Interlocked.Increment returns the new counter, so Math.Min yields counter minus one,
        ' which is the character's zero-based index. Dividing by six groups the characters, so 14
        ' characters give chunks of 6, 6 and 2.
        Dim theGroups = sRes.ToLookup(Function(ch) Math.Floor(Math.Min(Threading.Interlocked.Increment(counter), counter - 1) / chunkSize)).Select(Function(grp) New String(grp.ToArray))
        Dim list As New Generic.List(Of String)
        Dim listS As New Generic.List(Of String)
        Dim listN As New Generic.List(Of String)
        For i = 0 To theGroups.Count - 1
            list.Add(theGroups.ElementAtOrDefault(i).Substring(0, no(0)))
            listS.Add(theGroups.ElementAtOrDefault(i))
            listN.Add(theGroups.ElementAtOrDefault(i).Substring(no(0), no(1)))
        Next
        Dim Conf As New ArrayList
        ' Only list and listS are returned, in that order.
        Conf.Add(list)
        Conf.Add(listS)
        Return Conf
    End Function
End Class
