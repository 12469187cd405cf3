''' <summary>
''' Drives license activation for the main form, reading from and writing to its text boxes through
''' General.Mainform and sending comma-separated requests through General.License.StartClient.
''' LicAcivation fills the form: saved user details, then a product key from the license server,
''' then expiry and user count via ShowDetails. ActivateLicense either installs a typed activation
''' key through ManualActivation or saves the user details and fetches a key with GetActivationKey,
''' which then installs it the same way. ShowDtl and SendMail build the same request text from
''' Info.txt plus form data, one as a file and one as a mailto message. File numbers 1 and 2 are
''' reused in every method, so each method closes its files before returning normally.
''' </summary>
Public Class _Install
    ''' <summary>
    ''' Sends request 90 and reads the reply by position: field 0 flags an error, field 2 is the
    ''' expiry date and field 6 goes to Nusers. A reply with fewer than seven fields makes the
    ''' indexing throw, and the Catch reports it.
    ''' </summary>
    Private Function ShowDetails()
        Dim Msg, STR As String
        Dim iparr(9) As String
        Try

            Msg = 90 & "," & General.product
            STR = General.License.StartClient(General.LicenseServer, Msg, False)
            iparr = STR.Split(",")
            If iparr(0) = "Error" Then
                Exit Function
            End If
            Dim DaysLeft As Integer
            ' DateDiff counts days from today to expiry, so a past date gives a negative count.
            ' For example, expiry three days ago gives -3, and the message below says "3 day(s)
            ' ago".
            DaysLeft = DateDiff(DateInterval.Day, Today, System.Convert.ToDateTime(ipArr(2)))
            If General.ShowMess Then
                If DaysLeft < 0 Then
                    MsgBox("License has expired " & Math.Abs(DaysLeft) & " day(s) ago.", MsgBoxStyle.Critical, General.DialogDesc)
                End If
            End If
            General.Mainform.ExpDate.Text = System.Convert.ToDateTime(ipArr(2)).ToShortDateString()
            General.Mainform.Nusers.Text = ipArr(6)
            General.Mainform.EndDays.Text = DaysLeft

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, General.DialogDesc)
        End Try
    End Function

    Public Sub LicAcivation()
        ' ProductName is never read in this method.
        Dim ProductName As String = General.product.Replace("SOFTWARE\", "")
        Dim ErrorMsg, Msg, STR As String
        Dim iparr(9), txtarr() As String
        Try
            ' Clears every field first, so a failed step leaves the form blank rather than showing
            ' stale values.
            General.Mainform.AcKey.Text = ""
            General.Mainform.ExpDate.Text = ""
            General.Mainform.PrKey.Text = ""
            General.Mainform.Nusers.Text = ""
            General.Mainform.ClientName.Text = ""
            General.Mainform.Company.Text = ""
            General.Mainform.Email.Text = ""
            General.Mainform.phone.Text = ""
            ' Lines are stored from index 1, so txtarr(1) to txtarr(4) match the name, company,
            ' email and phone order that SaveUserInfo writes. A file with fewer than four lines
            ' throws on the indexing below.
            If System.IO.File.Exists(General.App & "\UserInfo.txt") Then
                Dim i As Int32 = 1
                FileOpen(1, General.App + "\UserInfo.txt", OpenMode.Input)
                Do Until EOF(1)
                    ' ReDim Preserve grows the array one slot per line and keeps the lines already
                    ' read.
                    ReDim Preserve txtarr(i)
                    txtarr(i) = LineInput(1)
                    i += 1
                Loop
                FileClose(1)
                General.Mainform.ClientName.Text = txtarr(1)
                General.Mainform.Company.Text = txtarr(2)
                General.Mainform.Email.Text = txtarr(3)
                General.Mainform.phone.Text = txtarr(4)
            End If
            ' Any reply containing "Error" stops the whole sequence before the server is
            ' contacted.
            ErrorMsg = General.License.CheckLicense(general.product, General.pcode)
            If ErrorMsg.IndexOf("Error") <> -1 Then
                MsgBox(ErrorMsg.Replace("Error, ", ""), MsgBoxStyle.Critical, General.DialogDesc)
                Exit Sub
            End If

            ' If request 5000 is answered with an error, the product key and details are not
            ' loaded at all.
            Msg = 5000 & "," & General.product
            STR = General.License.StartClient(General.LicenseServer, Msg, False)
            If STR.IndexOf("Error") <> -1 Then
                MsgBox("Details of Borrowed License cannot be displayed. Use Manage License > Tools > Analyse Tool > Borrowed Info.", MsgBoxStyle.Critical, General.DialogDesc)
                Exit Sub
            End If
            ' A successful reply to request 80 is taken whole as the product key. ShowDetails then
            ' fills the expiry and user fields.
            Msg = 80 & "," & General.product & "," & General.pcode
            STR = General.License.StartClient(General.LicenseServer, Msg, False)
            If STR.IndexOf("Error") <> -1 Or STR.IndexOf("Unknown") <> -1 Then
                MsgBox(STR.Replace("Error,", ""), MsgBoxStyle.Critical, General.DialogDesc)
                Exit Sub
            End If
            General.Mainform.PrKey.Text = STR
            ShowDetails()

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, General.DialogDesc)
        End Try

    End Sub

    ''' <summary>
    ''' Checks the fields in a fixed order and reports only the first blank one. Fields holding only
    ''' spaces pass.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        If General.Mainform.ClientName.Text = "" Then
            MsgBox("Client Name cannot be blank", MsgBoxStyle.Critical, General.DialogDesc)
            Return False
        ElseIf General.Mainform.Company.Text = "" Then
            MsgBox("Company Name cannot be blank", MsgBoxStyle.Critical, General.DialogDesc)
            Return False
        ElseIf General.Mainform.Email.Text = "" Then
            MsgBox("Email cannot be blank", MsgBoxStyle.Critical, General.DialogDesc)
            Return False
        ElseIf General.Mainform.phone.Text = "" Then
            MsgBox("Phone number cannot be blank", MsgBoxStyle.Critical, General.DialogDesc)
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Sends request 40 with the typed key. Success requires the reply to decode to 41. Any other
    ''' decoded value ends without a message, and the key stays in the box.
    ''' </summary>
    Private Function ManualActivation()
        Dim ErrorMsg, Msg, STR As String
        Try

            If General.Mainform.AcKey.Text = "" Then
                MsgBox("Enter Activation key and Proceed...", MsgBoxStyle.Critical, General.DialogDesc)
                Exit Function
            End If


            Msg = 40 & "," & General.product & "," & General.Mainform.AcKey.Text
            STR = General.License.StartClient(General.LicenseServer, Msg, False)
            If STR.IndexOf("Error") <> -1 Then
                MsgBox(STR.Replace("Error,", ""), MsgBoxStyle.Critical, General.DialogDesc)
                Exit Function
            End If
            Dim XX As Integer
            XX = Decode(STR)
            If XX = 41 Then
                MsgBox("Activation Key installed Successfully")
                ' Clearing the key box after success means a later ActivateLicense call takes the
                ' save-and-fetch path.
                General.Mainform.AcKey.Text = ""
                ShowDetails()
            End If

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, General.DialogDesc)
        End Try
    End Function

    ''' <summary>
    ''' UnlockNo is sent as the first field of the key request to the address read from Info.txt.
    ''' </summary>
    Private Function GetActivationKey()
        Dim Msg, ErrorMsg As String
        Dim applicationName As String
        Dim DateGenerated As String
        Dim AcKey As String
        Dim UnlockNo As Int32
        Dim STR As String
        Try
            UnlockNo = 10000
            If Not ValidateInput() Then Exit Function
            FileOpen(1, General.App + "\Info.txt", OpenMode.Input, OpenAccess.Read)
            Dim License As String
            Dim MsgLine As String
            ' The marker match ignores case because each line is lowercased. The line after the
            ' marker is taken as the address, and a later marker overrides an earlier one.
            Do Until EOF(1)
                MsgLine = LineInput(1)
                MsgLine = MsgLine.ToLower
                If MsgLine.IndexOf("[licenseserver]") <> -1 Then
                    License = LineInput(1)
                End If
            Loop
            FileClose(1)

            Msg = 60 & "," & General.product
            STR = General.License.StartClient(General.LicenseServer, Msg, False)
            If STR.IndexOf("Error") <> -1 Then
                MsgBox(STR.Replace("Error,", ""), MsgBoxStyle.Critical, General.DialogDesc)
                Exit Function
            End If
            ' Only fields 0 and 1 of the reply to request 60 are used here. Field 1 is sent twice
            ' in the request below.
            Dim ipArr As String() = STR.Split(",")
            applicationName = ipArr(0)
            DateGenerated = ipArr(1)

            ' The request is a comma-joined record, so its field positions depend on the form
            ' values containing no commas.
            Msg = UnlockNo & "," & General.Mainform.ClientName.Text & "," & General.Mainform.Company.Text & "," & General.Mainform.phone.Text & "," & General.Mainform.Email.Text & "," & DateGenerated & "," & DateGenerated & "," & applicationName & "," & General.Mainform.PrKey.Text & "," & General.product.Replace("SOFTWARE\", "") & "," & General.ProductVer
            ' Unlike the other calls, this one goes to the address from Info.txt with True as the
            ' third argument.
            STR = General.License.StartClient(License, Msg, True)
            If STR.IndexOf("Error") <> -1 Or STR.IndexOf("Unknown") <> -1 Then
                MsgBox(STR.Replace("Error, ", ""), MsgBoxStyle.Critical, General.DialogDesc)
                Exit Function
            Else
                Dim Str_Lic() As String
                ' The reply is uppercased before splitting, so the key shown and installed is
                ' uppercase. Field 1 is expected to be a date for the ExpDate conversion below.
                Str_Lic = Split(UCase(STR.ToString), ",")
                AcKey = Str_Lic(0)
                DateGenerated = Str_Lic(1)
            End If

            General.Mainform.AcKey.Text = AcKey
            General.Mainform.ExpDate.Text = System.Convert.ToDateTime(DateGenerated).ToShortDateString()
            ' Refresh repaints the form so the fetched key is visible before ManualActivation runs
            ' and possibly shows a message box.
            General.Mainform.Refresh()

            If General.Mainform.AcKey.Text <> "" Then
                ManualActivation()
            End If
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, General.DialogDesc)
        End Try
    End Function

    ''' <summary>
    ''' Writes the activation request to a text file named after the product in the App folder and
    ''' opens it with its associated program.
    ''' </summary>
    Public Sub ShowDtl()
        Dim Msg, STR, FileName As String
        Dim ProductName As String = General.product.Replace("SOFTWARE\", "")
        Dim ipArr As String()
        Try

            If Not ValidateInput() Then Exit Sub
            Msg = 60 & "," & General.product
            STR = General.License.StartClient(General.LicenseServer, Msg, False)
            If STR.IndexOf("Error") <> -1 Then
                MsgBox(STR.Replace("Error,", ""), MsgBoxStyle.Critical, General.DialogDesc)
                Exit Sub
            Else
                ' Fields 0 to 2 of the reply to request 60 are printed below as the card address,
                ' IP address and key generation date.
                ipArr = STR.Split(",")
            End If

            FileName = General.App & "\" & ProductName & ".txt"
            If FileName = "" Then Exit Sub

            FileOpen(1, General.App & "\Info.txt", OpenMode.Input, OpenAccess.Read)
            FileOpen(2, FileName, OpenMode.Output, OpenAccess.Write)
            Dim MsgLine As String

            ' Copies the header lines of Info.txt up to the first line containing "[Email]",
            ' leaving out that line and any line containing "[Contents]".
            Do Until EOF(1)
                MsgLine = LineInput(1)
                If MsgLine.IndexOf("[Email]") <> -1 Then
                    Exit Do
                ElseIf MsgLine.IndexOf("[Contents]") = -1 Then
                    PrintLine(2, MsgLine)
                End If
            Loop
            FileClose(1)
            PrintLine(2, "Name: " & General.Mainform.ClientName.Text)
            PrintLine(2, "Company: " & General.Mainform.Company.Text)
            PrintLine(2, "Telephone: " & General.Mainform.phone.Text)
            PrintLine(2, "Location(city, country): ")
            PrintLine(2, "Email: " & General.Mainform.Email.Text)
            PrintLine(2, "")
            PrintLine(2, "DALTATO License Manager")
            PrintLine(2, "Product Name : " & ProductName & " Ver " & General.ProductVer)
            PrintLine(2, "Security System : Server Version 5.1")
            PrintLine(2, "Name of the Machine : " & General.LicenseServer)
            PrintLine(2, "Physical Address of Ethernet Card :" & ipArr(0))
            PrintLine(2, "TCP/IP Address : " & ipArr(1))
            PrintLine(2, "Date of Generation of Product Key :" & ipArr(2))
            PrintLine(2, "Product Key : " & General.Mainform.PrKey.Text & vbCrLf & vbCrLf)

            FileClose(2)
            ' Process.Start opens the file with whatever program the system associates with .txt.
            Process.Start(FileName)

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, General.DialogDesc)
        End Try
    End Sub

    ''' <summary>
    ''' The last character gives how many leading characters to read as hexadecimal, and 23 is
    ''' subtracted from their value. For example, "402" reads 2 characters, "40", which is 64, and
    ''' returns 41. A non-numeric last character or non-hex text throws.
    ''' </summary>
    Public Function Decode(ByVal x As String) As Int32
        Dim y As Integer = x.Substring(Len(x) - 1, 1)
        Dim i As Int32 = CLng("&H" & Mid(x, 1, y)) - 23
        Return i
    End Function

    ''' <summary>
    ''' Builds the same request text as ShowDtl but as a mailto link. The line after "[Email]" in
    ''' Info.txt becomes the recipient.
    ''' </summary>
    Public Sub SendMail()
        Dim Msg, STR As String
        Dim ProductName As String = General.product.Replace("SOFTWARE\", "")
        Dim Subject, mailto, Text, txt As String
        Dim ipArr As String()
        Try

            If Not ValidateInput() Then Exit Sub
            Msg = 60 & "," & General.product
            STR = General.License.StartClient(General.LicenseServer, Msg, False)
            If STR.IndexOf("Error") <> -1 Then
                MsgBox(STR.Replace("Error,", ""), MsgBoxStyle.Critical, General.DialogDesc)
                Exit Sub
            Else
                ipArr = STR.Split(",")
            End If

            Subject = ProductName & " Activation Key request"
            FileOpen(1, General.App & "\Info.txt", OpenMode.Input, OpenAccess.Read)
            Do Until EOF(1)
                txt = LineInput(1)
                If txt.IndexOf("[Email]") <> -1 Then
                    txt = LineInput(1)
                    mailto = txt
                    Exit Do
                ElseIf txt.IndexOf("[Contents]") = -1 Then
                    ' %0A is the URL-encoded line feed, so each copied line becomes a separate
                    ' line in the mail body. Other characters are passed without encoding.
                    Text = Text & txt & "%0A"
                End If
            Loop
            FileClose(1)

            Text = Text & "Name: " & General.Mainform.ClientName.Text & "%0A"
            Text = Text & "Company: " & General.Mainform.Company.Text & "%0A"
            Text = Text & "Telephone: " & General.Mainform.phone.Text & "%0A"
            Text = Text & "Location(city, country): %0A"
            Text = Text & "Email: " & General.Mainform.Email.Text & "%0A %0A"
            Text = Text & "DALTATO License Manager %0A"
            Text = Text & "Product Name : " & ProductName & " Ver " & General.ProductVer & "%0A"
            Text = Text & "Security System : Server Version 5.1%0A"
            Text = Text & "Name of the Machine : " & General.LicenseServer & "%0A"
            Text = Text & "Physical Address of Ethernet Card :" & ipArr(0) & "%0A"
            Text = Text & "TCP/IP Address : " & ipArr(1) & "%0A"
            Text = Text & "Date of Generation of Product Key : " & ipArr(2) & "%0A"
            Text = Text & "Product Key : " & General.Mainform.PrKey.Text & "%0A %0A"
            ' If no "[Email]" marker is found, mailto stays Nothing and the concatenation treats
            ' it as an empty string.
            Process.Start("mailto:" + mailto + "?subject=" + Subject + "&body=" + Text)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, General.DialogDesc)
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites UserInfo.txt with four lines in the order LicAcivation reads them back. txtarr
    ''' and i are not used.
    ''' </summary>
    Private Sub SaveUserInfo()
        Dim txtarr(4) As String
        Dim i As Int32 = 1
        FileOpen(1, General.App + "\UserInfo.txt", OpenMode.Output)
        PrintLine(1, General.Mainform.ClientName.Text)
        PrintLine(1, General.Mainform.Company.Text)
        PrintLine(1, General.Mainform.Email.Text)
        PrintLine(1, General.Mainform.phone.Text)
        FileClose(1)
    End Sub

    ''' <summary>
    ''' A typed key is installed directly. Otherwise the user details are saved first, and a key is
    ''' fetched only when masterserver is not the literal xxx.xxx.xxx.xxx.
    ''' </summary>
    Public Sub ActivateLicense()
        Try
            If General.Mainform.AcKey.Text <> "" Then
                ManualActivation()
            Else
                SaveUserInfo()
                ' ToLower makes the comparison ignore case. The pattern itself has no letters, so
                ' only the masterserver value is affected.
                If General.masterserver.ToLower <> "xxx.xxx.xxx.xxx" Then
                    GetActivationKey()
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, General.DialogDesc)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the panel by checking the button caption, including its &amp; mnemonic. Any caption
    ''' other than "&amp;More &gt;&gt;" is treated as the expanded state.
    ''' </summary>
    Public Sub More()
        If General.Mainform.MoreBtn.Text = "&More >>" Then
            General.Mainform.MoreBtn.Text = "&Less <<"
            General.Mainform.ShowDtlBtn.Visible = True
            General.Mainform.SendMailBtn.Visible = True
        Else
            General.Mainform.MoreBtn.Text = "&More >>"
            General.Mainform.ShowDtlBtn.Visible = False
            General.Mainform.SendMailBtn.Visible = False
        End If
    End Sub
End Class
