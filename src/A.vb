Imports System.IO
Imports System.Threading

Public Class A


    Public Shared msgOpen = 0

    ''' <summary>
    ''' Returns 1 or more when the license file checks out, -1 for any failed check or missing file,
    ''' and -9 when the serial and client hash are found in both lists from tmpArs. Every failure
    ''' path except the missing file waits one second and then deletes the license file.
    ''' </summary>
    Public Function B(ByVal lFile As String, ByVal lFilep As String) As Integer

        'Return code
        '1 = Licensed
        '-1 = No Serial
        '-9 = No license
        Try
            If IO.File.Exists(lFile) Then
                Dim tmpKey As String = DeCrypt(IO.File.ReadAllText(lFile), lFilep)
                ' The decrypted text is split on "|". Field 2 holds the serial type, field 3 the
                ' serial, field 4 a folder timestamp fragment, and fields 5 and 6 the extra data
                ' checked below.
                If tmpKey.Length > 5 Then

                    Dim tmplines As String() = tmpKey.Split("|")
                    If tmplines.Length >= 5 Then
                        'Serial check
                        Dim tmpWrongSerial As Boolean = False
                        ' Field 3 is lowercased before the search, so an entry of SerialNo.wrongSn
                        ' with upper-case letters can never match.
                        For Each z As String In SerialNo.wrongSn
                            If tmplines(3).ToLower.IndexOf(z) > -1 Then
                                tmpWrongSerial = True
                                Exit For
                            End If
                        Next
                        If tmpWrongSerial = False Then


                            'Serial number validation
                            Dim tmpSn As String = ""
                            Dim crypted As Boolean = False
                            ' A leading "X" marks a hashed serial. For example, "XB" sets crypted
                            ' and leaves type "B", so the machine serial gets hashed with CHash
                            ' before it is compared.
                            If tmplines(2).IndexOf("X") = 0 Then
                                crypted = True
                                tmplines(2) = tmplines(2).Substring(1)
                            End If
                            ' When no type matches, or field 3 is too short, tmpSn stays empty,
                            ' and the final check at the end fails.
                            If tmplines(2) = "B" And tmplines(3).Count >= 5 Then tmpSn = SerialNo.GetBMSNo()
                            If tmplines(2) = "M" And tmplines(3).Count >= 5 Then tmpSn = SerialNo.GetMSNo()
                            If tmplines(2) = "H" And tmplines(3).Count >= 3 Then tmpSn = SerialNo.GetHSNo()
                            If tmplines(2) = "C" And tmplines(3).Count >= 3 Then tmpSn = SerialNo.GetCSNo()
                            If crypted Then
                                tmpSn = SerialNo.CHash(tmpSn)
                            End If

                            If tmplines.Count >= 7 Then

                            End If

                            Try

                                Dim tmpList As New List(Of String)
                                Dim current_time As Long = DateTime.Now.ToBinary()

                                ' The first two characters of field 3 are skipped. A plain serial
                                ' is hashed here, so tmpSnNo is always in hashed form.
                                Dim tmpSnNo As String = tmplines(3).Substring(2)
                                If Not crypted Then
                                    tmpSnNo = SerialNo.CHash(tmpSnNo)
                                End If

                                Dim tmpArs As New D
                                ' The lookup key is a prefix of the hashed serial whose length is
                                ' tmpArs.no(0). It is searched for in ar(0).
                                Dim tmp02 As String = tmpSnNo.Substring(0, tmpArs.no(0))

                                Dim ar = tmpArs.zz()

                                If (ar(0).indexof(tmp02) > -1) Then
                                    tmpList.Add("Found Sn: " & tmp02 & " index: " & ar(0).indexof(tmp02).ToString)
                                    ' A serial found in ar(0) also needs fields 5 and 6, or the
                                    ' file is rejected.
                                    If tmplines.Count < 7 Then
                                        Thread.Sleep(1000)
                                        IO.File.Delete(lFile)
                                        Return -1

                                    End If

                                    ' Field 5 must have at least 4 characters and contain "@", and
                                    ' field 6 must be non-empty.
                                    If tmplines(5).Count < 4 Or tmplines(5).IndexOf("@") = -1 Or tmplines(6).Count = 0 Then
                                        Thread.Sleep(1000)
                                        IO.File.Delete(lFile)
                                        Return -1 'alt serial
                                    End If

                                    Dim tmpclientHash As String = SerialNo.CHash(tmplines(5).ToLower())
                                    ' The lowercased field 5 is hashed and cut to tmpArs.no(1)
                                    ' characters. The serial prefix followed by this hash prefix
                                    ' is then searched for in ar(1).
                                    Dim tmpHash As String = tmpclientHash.Substring(0, tmpArs.no(1))

                                    If (ar(1).indexof(tmp02 & tmpHash) > -1) Then
                                        tmpList.Add("Found all: " & tmp02 & tmpHash)

                                        ' Each subfolder of the license folder's parent, and each
                                        ' file in it, is moved 110,000 ticks (11 ms) later in
                                        ' creation time. Files that fail are skipped.
                                        For Each tmpDir In IO.Directory.GetDirectories(IO.Path.GetDirectoryName(IO.Path.GetDirectoryName(lFile)))
                                            IO.Directory.SetCreationTimeUtc(tmpDir, DateTime.FromBinary(IO.Directory.GetCreationTimeUtc(tmpDir).ToBinary + 11 * 10000))
                                            For Each file As String In System.IO.Directory.GetFiles(tmpDir, "*.*")
                                                Try
                                                    System.IO.File.SetCreationTimeUtc(file, DateTime.FromBinary(IO.File.GetCreationTimeUtc(file).ToBinary + 11 * 10000))
                                                Catch

                                                End Try
                                            Next

                                        Next
                                        msgOpen += 1
                                        ' msgOpen is Shared, so the message box appears only on
                                        ' the first such hit in the process.
                                        If msgOpen = 1 Then
                                            MsgBox("This PC is deactivated and blacklisted.", , "License info")
                                        End If

                                        Thread.Sleep(1000)
                                        IO.File.Delete(lFile)
                                        Return -9

                                    End If
                                End If

                                Dim next_time As Long = DateTime.Now.ToBinary()
                                tmpList.Add("03  " & ar(0).count & " :: " & ar(0)(0) & " - " & ar(1)(0) & vbNewLine & CInt((next_time - current_time) / 10000).ToString & " ms")

                                Dim tmps = ""
                                For Each s2 As String In tmpList
                                    tmps = tmps & s2 & vbNewLine
                                Next

                            Catch

                            End Try

                            ' All conditions must hold. Field 3 must end with the machine serial.
                            ' Characters 10 to 14 of the folder's binary creation time must equal
                            ' field 4. The file's binary creation time must equal the value D
                            ' reads from field 0.
                            If Not tmpWrongSerial And tmplines.Length >= 5 And tmpSn <> "" And tmpSn = tmplines(3).Substring(tmplines(3).Length - tmpSn.Length) And IO.Directory.GetCreationTimeUtc(IO.Path.GetDirectoryName(lFile)).ToBinary.ToString.Substring(10, 5) = tmplines(4) And IO.File.GetCreationTimeUtc(lFile).ToBinary.ToString = D(lFile, lFilep) Then
                                ' The prefix of field 3 before the serial is the return value. For
                                ' example, field 3 "12" followed by a 5-character tmpSn returns
                                ' 12.
                                Return CInt(tmplines(3).Substring(0, tmplines(3).Length - tmpSn.Length))
                            End If

                            Thread.Sleep(1000)
                            IO.File.Delete(lFile)
                            Return -1

                        End If
                        Thread.Sleep(1000)
                        IO.File.Delete(lFile)
                        Return -1 'wrong serial 

                    End If
                    Thread.Sleep(1000)
                    IO.File.Delete(lFile)
                    Return -1 'Wrong file 

                End If

                Thread.Sleep(1000)
                IO.File.Delete(lFile)
                Return -1
            End If

            Return -1 ' No Serial 'no file
        Catch
            ' Any exception shifts the folder and file creation times 100,000 ticks (10 ms) later,
            ' then deletes the file. Failures here are ignored.
            Try
                Dim tmpPath As String = IO.Path.GetDirectoryName(lFile)
                IO.Directory.SetCreationTimeUtc(tmpPath, DateTime.FromBinary(IO.Directory.GetCreationTimeUtc(tmpPath).ToBinary + 10 * 10000))
                IO.File.SetCreationTimeUtc(lFile, DateTime.FromBinary(IO.File.GetCreationTimeUtc(lFile).ToBinary + 10 * 10000))
                IO.File.Delete(lFile)
            Catch

            End Try

        End Try

        ' Reached only after the outer Catch.
        Return -1 'wrong file 
    End Function

    ''' <summary>
    ''' Returns the creation-time value that B compares against the file. It is stored as the last
    ''' 19 characters of decrypted field 0. A missing file, fewer than 4 fields, a short field 0 or
    ''' a parse error all return 0.
    ''' </summary>
    Public Function D(ByVal lFile As String, ByVal lFilep As String) As Long
        Dim tmpFileTime As Long = 0
        Try
            If IO.File.Exists(lFile) Then
                Dim tmp As String = DeCrypt(IO.File.ReadAllText(lFile), lFilep)
                If tmp.Length > 5 Then

                    Dim tmplines As String() = tmp.Split("|")
                    If tmplines.Length >= 4 Then
                        If tmplines(0).Length >= 19 Then
                            Dim tmpTime As Double = CLng(tmplines(0).Substring(tmplines(0).Length - 19))
                            If tmpTime <> 0 Then
                                tmpFileTime = CLng(tmpTime)
                            End If
                        End If
                    End If
                End If
            End If
        Catch

        End Try

        Return tmpFileTime
    End Function
    ''' <summary>
    ''' Returns the first field from index 3 onward that holds an "@" with a "." after it. If there
    ''' is none, or any error occurs, it returns an empty string.
    ''' </summary>
    Public Function E(ByVal lFile As String, ByVal lFilep As String) As String
        Dim tmpKey As String = ""
        Try
            If IO.File.Exists(lFile) Then
                Dim tmp As String = DeCrypt(IO.File.ReadAllText(lFile), lFilep)
                If tmp.Length > 5 Then

                    Dim tmplines As String() = tmp.Split("|")
                    For i = 3 To tmplines.Count - 1
                        If tmplines(i).IndexOf("@") > -1 And tmplines(i).IndexOf(".") > tmplines(i).IndexOf("@") Then
                            tmpKey = tmplines(i)
                        End If
                        If tmpKey <> "" Then Exit For
                    Next
                End If
            End If
        Catch

        End Try
        Return tmpKey
    End Function


    Public Shared Function R(ByVal lFile As String, ByVal pass As String) As Boolean
        Try
            Return False
        Catch

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Turns the password into a numeric seed. Rnd(-1) followed by Randomize(length) gives a
    ''' repeatable sequence, so the same password always produces the same sum. Each byte is XORed
    ''' with its index mod 256 and with one random byte, and the results are added together.
    ''' </summary>
    Private Function GenPass(ByVal tmpPassword As String) As Long
        Dim tmpPass As Long

        Rnd(-1) ' Neuen Pseudozufallsbasiswert generieren
        Randomize(Len(tmpPassword)) ' Zufallsgenerator starten (Passwortlänge als Schlüsselparameter)

        Dim tmpbuffer() As Byte = System.Text.Encoding.Default.GetBytes(tmpPassword) ' Passwort in Bytes Umwandeln
        For i As Long = 0 To UBound(tmpbuffer)
            tmpPass += ((i Mod 256) Xor tmpbuffer(i) Xor Fix(256 * Rnd)) ' Verschlüsselung
        Next
        Return tmpPass
    End Function

    ''' <summary>
    ''' A symmetric XOR stream. After reseeding from GenPass, each byte is XORed with the next value
    ''' of Fix(256 * Rnd), so running the same process again restores the input.
    ''' </summary>
    Private Function DeCrypt(ByRef tmpToEncrypt As String, ByVal tmpPassword As String) As String
        Dim tmpPass As Long = GenPass(tmpPassword)
        Rnd(-1) ' Neuen Pseudozufallsbasiswert generieren
        Randomize(tmpPass) ' Zufallsgenerator starten (Passwort als Schlüsselparameter)
        ' ISO-8859-1 maps each character to exactly one byte, which keeps the byte positions
        ' aligned with the random stream. The result is decoded as UTF-8.
        Dim tmpbuffer() As Byte = System.Text.Encoding.GetEncoding("iso-8859-1").GetBytes(tmpToEncrypt) ' Text in Bytes umwandeln (sicherstellen, dass keine ASCII-Konvertierung entsteht)
        For i As Long = 0 To UBound(tmpbuffer)
            tmpbuffer(i) = Fix(256 * Rnd) Xor tmpbuffer(i) ' Verschlüsselung
        Next
        Return System.Text.Encoding.UTF8.GetString(tmpbuffer)
    End Function

End Class
