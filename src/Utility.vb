' Builds and emails trade-in leads to dealers, and provides the database lookups and lead-status
' helpers that lead posting uses. GenLead does most of the work. It reads the trade row, its
' tradedetail rows, its condition-report rows and any appointment, then builds one plain-text
' body. It looks up the dealer's notification addresses and sends the body, plus an optional copy
' to a test address. The other functions are small single-purpose calls. They read one dealer or
' trade column, number distribution rows, change lead copy status, post XML over HTTP, choose
' login credentials by dealer-code prefix, and store or read custom parameters. Every database
' call goes through Library.Sql with a 120-second timeout, and string values are wrapped by
' QuoteSqlValue or by doubling apostrophes in place.
Option Explicit On

Imports System.Net
Imports System.Text
Imports System.Configuration

Module Utility

    ''' <summary>
    ''' Returns True only after the dealer row with the email settings has been found and the lead
    ''' mail has gone out. Every early exit leaves the result False. Database failures fill
    ''' pcErrMsg, but a missing trade row, an empty transid or a missing dealer row return False
    ''' with pcErrMsg untouched. pcSendtoThisEmail adds a second, unblinded copy of the same
    ''' message.
    ''' </summary>
    Function GenLead(ByVal pcDealerCode As String, _
                     ByVal pcTransId As String, _
                     Optional ByRef pcErrMsg As String = "", _
                     Optional ByVal pcSendtoThisEmail As String = "") As Boolean
        'Input:  pcDealerCode - Dealer code
        '        pcTransid    - TransId
        '        pcErrMsg     - Optional parameter to get errors 
        '        pcSendtoThisEmail - Optional email address for testing a particular dealer that needs
        'Output: This function formats the Trade and TradeDetail information into 
        '        an email and send it to the dealer

        Dim objDataRow As DataRow
        Dim lcCustName As String
        Dim lcENGName As String
        Dim lcTRANName As String
        Dim lcDRIVName As String
        Dim lcEquipment As String
        Dim lcAdds As String
        Dim lcDeducts As String
        Dim lcBasePrice As String
        Dim lcCertifNo As String
        Dim lcEntered As String
        Dim lcExpires As String
        Dim lcSendTo As String
        Dim lcSendToNA As String
        Dim lcEmailFrom As String
        Dim lcBcc As String
        Dim lcCondRep As String
        Dim ldsEmail As DataSet

        Dim lcCity, lcState, lcZip As String
        Dim lcYear, lcMake, lcModel, lcStyle, lcColor As String
        Dim lcSqlStmt, lcErrMsg, lcCustLastName, lcCustPhoneDay, lcCustPhoneNight, lcCustEmail As String
        Dim lcNewYear, lcNewMake, lcNewModel, lcNewStyle, lcNewColor, lcNewPrice, lcPriceRange As String
        Dim lcVin, lcMiles, leadTransid, currEquip, lcHyperion, lcDealerName, lcCustInfo As String
        Dim lcLeadSql, lcEmailSubject, lcRouteEmail As String
        Dim loSql As New Library.Sql
        Dim lds As New DataSet
        ' Goes into every error message so the caller can tell which routine failed.
        Const Proc As String = "GenLead"
        Dim loEmail As Library.Email
        Dim strSqlStmt As String

        Dim dsAppt As DataSet
        Dim drow As DataRow
        Dim strAppraisalDate As String

        ' Lowercased below to build column names such as emailleadtonotification and
        ' emailleadnotificationsubject.
        Const lcSendToNA4 As String = "NOTIFICATION"
        GenLead = False

        ' The trimmed value is used in every later query. The SQL text is built before the empty
        ' check, but it only runs when a transid is present.
        pcTransId = Trim(pcTransId)

        lcSqlStmt = "SELECT * FROM trade (NOLOCK) WHERE transid= " & QuoteSqlValue(pcTransId)

        If Trim(pcTransId) = "" Then
            Exit Function
        End If
        Try
            lds = loSql.ReturnDataset(lcSqlStmt, 120)
            ' No matching trade means no lead. The function returns False without an error
            ' message, so callers cannot tell this apart from an empty transid.
            If lds.Tables(0).Rows.Count < 1 Then
                Exit Function
            End If
        Catch ex As Exception
            pcErrMsg = "An Exception has ocurred.  Method:" & Proc & "  TransID:" & pcTransId & vbCrLf & _
                       "The returned message is:" & vbCrLf & ex.Message
            Exit Function
        End Try

        'Get data from the trade record
        lcCertifNo = ""
        lcErrMsg = ""
        lcEntered = ""
        lcExpires = ""
        lcColor = ""
        lcBasePrice = ""
        lcAdds = ""
        lcDeducts = ""
        lcVin = ""
        currEquip = ""
        lcCondRep = ""
        leadTransid = ""
        lcNewPrice = ""
        lcPriceRange = ""
        lcCustName = ""
        lcCustLastName = ""
        lcCustPhoneDay = ""
        lcCustPhoneNight = ""
        lcCustEmail = ""
        lcMake = ""
        lcModel = ""
        lcStyle = ""
        lcMiles = ""
        lcYear = ""
        lcNewYear = ""
        lcNewMake = ""
        lcNewModel = ""
        lcNewStyle = ""
        lcNewColor = ""
        lcZip = ""
        lcCity = ""
        lcState = ""
        lcDealerName = ""
        lcHyperion = ""
        lcEmailSubject = ""
        Dim leadcopystatus As String = ""
        ' transid is expected to match one trade row. If several match, each field ends up holding
        ' the last row's value.
        For Each objDataRow In lds.Tables(0).Rows
            leadTransid = pcTransId
            ' kickout2 is checked later: a value of "2" replaces the price comment with a
            ' dealer-inspection note.
            leadcopystatus = Trim(objDataRow("kickout2").ToString())
            lcCustName = Trim(objDataRow("name").ToString)
            lcCustLastName = Trim(objDataRow("lastname").ToString)
            lcCustPhoneDay = Trim(objDataRow("phone").ToString)
            lcCustPhoneNight = Trim(objDataRow("phone1").ToString)
            lcCustEmail = Trim(objDataRow("email").ToString)
            lcNewYear = Trim(objDataRow("newyear").ToString)
            lcNewMake = Trim(objDataRow("newmake").ToString)
            lcNewModel = Trim(objDataRow("newmodel").ToString)
            lcNewStyle = Trim(objDataRow("newstyle").ToString)
            lcNewColor = Trim(objDataRow("newcolor").ToString)
            lcVin = Trim(objDataRow("vin").ToString)
            lcYear = Trim(objDataRow("year").ToString)
            lcMake = Trim(objDataRow("make").ToString)
            lcModel = Trim(objDataRow("model").ToString)
            lcStyle = Trim(objDataRow("style").ToString)
            lcColor = Trim(objDataRow("color").ToString)
            lcMiles = Trim(objDataRow("miles").ToString)
            lcZip = Trim(objDataRow("zip").ToString)
            ' price must convert with CDbl. A null or empty value makes CDbl throw, and no Try in
            ' GenLead covers this loop. Worked example: 12345.6 formats as "$12,346", rounded and
            ' with no cents.
            lcNewPrice = Format(CDbl(Trim(objDataRow("price").ToString)), "$###,##0")
            ' The setting is used as a Boolean, so it must hold a value VB can convert, such as
            ' 0/1 or True/False. An empty one, from a null or a failed lookup, counts as off.
            Dim lcPriceRangeOn As String = GetDealerAttribute(pcDealerCode, "pricerangeon")
            If lcPriceRangeOn <> "" AndAlso lcPriceRangeOn Then
                ' There is no space after the label. For example, price 9000 and higherprice 10500
                ' give "Estimated Value$9,000 - $10,500".
                lcPriceRange = ("Estimated Value" & Format(CDbl(Trim(objDataRow("price").ToString)), "$###,##0") & " - " & Format(CDbl(Trim(objDataRow("higherprice").ToString)), "$###,##0"))
            Else
                lcPriceRange = ""
            End If
            ' Either helper reports a database failure through lcErrMsg. ProcessEquip clears the
            ' message first, so ProcessCondRep starts with an empty one. Any message aborts the
            ' lead and is passed out in pcErrMsg.
            currEquip = ProcessEquip(leadTransid, lcErrMsg)
            If lcErrMsg <> "" Then
                pcErrMsg = lcErrMsg
                Exit Function
            End If
            lcCondRep = ProcessCondRep(leadTransid, lcErrMsg)
            If lcErrMsg <> "" Then
                pcErrMsg = lcErrMsg
                Exit Function
            End If

            lcAdds = Format(CDbl(objDataRow("adds").ToString), "$###,##0")
            lcDeducts = Format(CDbl(objDataRow("deducts").ToString), "$###,##0")
            lcBasePrice = Format(CDbl(objDataRow("baseprice").ToString), "$###,##0")
            lcCertifNo = Trim(objDataRow("certifno").ToString)
            ' The string is compared with the date literal by VB conversion. A stored 1/1/1900
            ' marks an unset date and is shown as "N/A". Any other value is printed in the form
            ' "March 05, 2010".
            If objDataRow("createddate").ToString = #1/1/1900# Then
                lcEntered = "N/A"
            Else
                lcEntered = Trim(Format(CDate(objDataRow("createddate").ToString), "MMMM dd, yyyy"))
            End If

            If objDataRow("expires").ToString = #1/1/1900# Then
                lcExpires = "N/A"
            Else
                lcExpires = Trim(Format(CDate(objDataRow("expires").ToString), "MMMM dd, yyyy"))
            End If

        Next
        ' This runs after the loop, so the VIN line of the body always reads N/A, whatever the
        ' trade row held.
        lcVin = "N/A"
        lcEquipment = ""
        lcENGName = ""
        lcTRANName = ""
        lcDRIVName = ""

        ' tradedetail rows carry a type code. ENG, TRAN and DRIV each keep the last name seen, and
        ' EQUIP names are concatenated. Other types are ignored.
        lcSqlStmt = "SELECT type, name FROM tradedetail (NOLOCK) where transid= " & QuoteSqlValue(pcTransId)
        Try
            lds = loSql.ReturnDataset(lcSqlStmt, 120)
        Catch ex As Exception
            pcErrMsg = "An Exception has ocurred.  Method:" & Proc & "  TransID:" & pcTransId & vbCrLf & _
                       "The returned message is:" & vbCrLf & ex.Message
            Exit Function

        End Try
        For Each objDataRow In lds.Tables(0).Rows
            Select Case Trim(objDataRow("type").ToString)
                Case "ENG"
                    lcENGName = Trim(objDataRow("name").ToString)
                Case "TRAN"
                    lcTRANName = Trim(objDataRow("name").ToString)
                Case "DRIV"
                    lcDRIVName = Trim(objDataRow("name").ToString)
                Case "EQUIP"
                    ' Each item gets " - " appended. Trim removes only the trailing space, so
                    ' "Air" and "Radio" become "Air - Radio -".
                    lcEquipment = lcEquipment & Trim(objDataRow("name").ToString) & " - "
            End Select
        Next
        lcEquipment = Trim(lcEquipment)
        lcCustInfo = ""
        ' Dealer codes starting with 11131 or 902 get an extra header block above the standard
        ' fields. It includes the dealer's hyperion value and name and the customer's city and
        ' state.
        If pcDealerCode.StartsWith("11131") Or pcDealerCode.StartsWith("902") Then
            ' Uses the zip read from the trade row. With TOP 1, a zip that appears more than once
            ' still yields one city and state.
            lcSqlStmt = "SELECT TOP 1 city, state FROM zip (NOLOCK) WHERE zip = '" & Replace(lcZip, "'", "''") & "'"
            Try
                lds = loSql.ReturnDataset(lcSqlStmt, 120)
            Catch ex As Exception
                lcCity = ""
                lcState = ""
            End Try
            For Each objDataRow In lds.Tables(0).Rows
                lcCity = Trim(objDataRow("city"))
                lcState = Trim(objDataRow("state"))
            Next
            'Get data from the Dealer record
            lcSqlStmt = "SELECT hyperion, name FROM dealers (NOLOCK) WHERE dealerid = '" & Replace(pcDealerCode, "'", "''") & "'"
            Try
                lds = loSql.ReturnDataset(lcSqlStmt, 120)
            Catch ex As Exception
                lcDealerName = ""
                lcHyperion = ""
            End Try
            For Each objDataRow In lds.Tables(0).Rows
                lcDealerName = Trim(objDataRow("name"))
                lcHyperion = Trim(objDataRow("hyperion"))
            Next
            lcCustInfo = lcCustInfo & "Attention: INTERNET SALES MANAGER" & vbCrLf & vbCrLf
            lcCustInfo = lcCustInfo & "Dealership Code: " & lcHyperion & vbCrLf & vbCrLf
            lcCustInfo = lcCustInfo & "Dealership Name: " & lcDealerName & vbCrLf & vbCrLf
            lcCustInfo = lcCustInfo & "RESPONSE TO CUSTOMER WITHIN 24 HOURS IS REQUIRED" & vbCrLf & vbCrLf
            lcCustInfo = lcCustInfo & "Type of Melvirix E-Lead: eTradeIn" & vbCrLf & vbCrLf
            lcCustInfo = lcCustInfo & "Customer Name: " & lcCustName & " " & lcCustLastName & vbCrLf & vbCrLf
            lcCustInfo = lcCustInfo & "Date Customer Sent Inquiry: " & lcEntered & vbCrLf & vbCrLf
            lcCustInfo = lcCustInfo & "E-mail Address: " & lcCustEmail & vbCrLf & vbCrLf
            lcCustInfo = lcCustInfo & "PREFERRED Method of Contact: e-mail" & vbCrLf & vbCrLf
            lcCustInfo = lcCustInfo & "Phone: " & lcCustPhoneDay & vbCrLf & vbCrLf
            lcCustInfo = lcCustInfo & "Customer Postal Address: " & lcCity & ", " & lcState & ", " & lcZip & vbCrLf & vbCrLf
        End If

        ' These standard fields appear for every dealer, after the optional header. Each is on its
        ' own line in "Label:value" form with no space after the colon.
        lcCustInfo = lcCustInfo & "First Name:" & lcCustName & vbCrLf
        lcCustInfo = lcCustInfo & "Last Name:" & lcCustLastName & vbCrLf
        lcCustInfo = lcCustInfo & "Evening Phone:" & lcCustPhoneNight & vbCrLf
        lcCustInfo = lcCustInfo & "Day Phone:" & lcCustPhoneDay & vbCrLf
        lcCustInfo = lcCustInfo & "E-Mail:" & lcCustEmail & vbCrLf
        lcCustInfo = lcCustInfo & "VIN:" & lcVin & vbCrLf
        lcCustInfo = lcCustInfo & "Mileage:" & lcMiles & vbCrLf
        lcCustInfo = lcCustInfo & "ZipCode:" & lcZip & vbCrLf
        lcCustInfo = lcCustInfo & "Year:" & lcYear & vbCrLf
        lcCustInfo = lcCustInfo & "Make:" & lcMake & vbCrLf
        lcCustInfo = lcCustInfo & "Model:" & lcModel & vbCrLf
        lcCustInfo = lcCustInfo & "Style:" & lcStyle & vbCrLf
        lcCustInfo = lcCustInfo & "Color:" & lcColor & vbCrLf
        ' When no price was produced, a fixed inspection note takes the place of the
        ' estimated-value range. For dealers without pricerangeon, the Comments line is otherwise
        ' just the label.
        If leadcopystatus = "2" Then
            lcCustInfo = lcCustInfo & "Comments: Did not price. Vehicle requires dealer inspection."
        Else
            lcCustInfo = lcCustInfo & "Comments:" & lcPriceRange
        End If

        ' The appointment note is appended on the same line as Comments. The bare vbCrLf after the
        ' Try ends that line whether or not a note was added.
        strSqlStmt = "SELECT * FROM appointment (NOLOCK) WHERE transid = " & QuoteSqlValue(pcTransId)

        Try
            dsAppt = loSql.ReturnDataset(strSqlStmt, 120)
            ' With no appointment row, Rows(0) throws. The empty Catch then swallows it, and the
            ' body simply has no appointment note. A bad selecteddate is ignored the same way.
            drow = dsAppt.Tables(0).Rows(0)
            If drow.Table.Rows.Count > 0 Then
                strAppraisalDate = Format(CDate(dsAppt.Tables(0).Rows(0)("selecteddate").ToString), "dddd, MMM d, yyyy  hh:mm tt")
                lcCustInfo = lcCustInfo & "  [Appointment]: IMPORTANT, This customer has requested an appointment at the dealership on " & strAppraisalDate & ". Please contact them ASAP to confirm "
            End If
        Catch exp As Exception

        End Try

        lcCustInfo = lcCustInfo & vbCrLf
        lcCustInfo = lcCustInfo & "Expires:" & lcExpires & vbCrLf
        lcCustInfo = lcCustInfo & "Engine:" & lcENGName & vbCrLf
        lcCustInfo = lcCustInfo & "Transmission:" & lcTRANName & vbCrLf
        lcCustInfo = lcCustInfo & "DriveTrain:" & lcDRIVName & vbCrLf
        lcCustInfo = lcCustInfo & "Equipment:" & lcEquipment & vbCrLf
        lcCustInfo = lcCustInfo & "Condition Report:" & vbCrLf

        'Spin thru condition report, spit results

        lcSqlStmt = "select Area = (select [group] from condrep sc (NOLOCK) where sc.condrepid = tcr.condrepid), " & _
                    "Part = (select descrip from condrep sc (NOLOCK) where sc.condrepid = tcr.condrepid), " & _
                    "Description = case tcr.item_no " & _
                    "when 1 then (select desc1 from condrep sc (NOLOCK) where sc.condrepid = tcr.condrepid) " & vbTab & vbTab & vbTab & "   " & _
                    "when 2 then (select desc2 from condrep sc (NOLOCK) where sc.condrepid = tcr.condrepid) " & vbTab & vbTab & vbTab & "   " & _
                    "when 3 then (select desc3 from condrep sc (NOLOCK) where sc.condrepid = tcr.condrepid)                             " & _
                    "else '' " & _
                    "end from tradecondrep tcr (NOLOCK) where tcr.transid=" & QuoteSqlValue(pcTransId) & " order by 1,2"
        lds = New DataSet
        Try
            lds = loSql.ReturnDataset(lcSqlStmt, 120)
        Catch ex As Exception
            pcErrMsg = "An Exception has ocurred.  Method:" & Proc & "  TransID:" & pcTransId & vbCrLf & _
                       "The returned message is:" & vbCrLf & ex.Message
            Exit Function
        End Try

        ' Each row becomes an indented line such as "   Body: Hood - Dent", under the "Condition
        ' Report:" heading written just before.
        For Each objDataRow In lds.Tables(0).Rows
            lcCustInfo = lcCustInfo & "   " & Trim(objDataRow("Area").ToString()) & ": " & Trim(objDataRow("Part").ToString) & " - " & Trim(objDataRow("Description").ToString) & vbCrLf
        Next
        lcCustInfo = lcCustInfo & "New Year:" & lcNewYear & vbCrLf
        lcCustInfo = lcCustInfo & "New Make:" & lcNewMake & vbCrLf
        lcCustInfo = lcCustInfo & "New Model:" & lcNewModel & vbCrLf
        lcCustInfo = lcCustInfo & "New Style:" & lcNewStyle & vbCrLf
        lcCustInfo = lcCustInfo & "New Color:" & lcNewColor & vbCrLf

        'end of condition report

        'Get email addresses
        ldsEmail = New DataSet
        lcSendToNA = Trim(LCase(lcSendToNA4))
        ' Builds the select list from the lowercased constant: emailleadtonotification,
        ' emailleadbccnotification, emailleadfromnotification and emailleadnotificationsubject.
        lcLeadSql = " emailleadto" & lcSendToNA & ", emailleadbcc" & lcSendToNA & ", emailleadfrom" & lcSendToNA & ""
        lcLeadSql = lcLeadSql & ",emaillead" & lcSendToNA & "subject "

        lcSqlStmt = "select " & lcLeadSql & " FROM dealers (NOLOCK) where dealerid='" & Replace(Trim(pcDealerCode), "'", "''") & "'"

        Try
            ldsEmail = loSql.ReturnDataset(lcSqlStmt, 120)
        Catch ex As Exception
            pcErrMsg = "An Exception has ocurred.  Method:" & Proc & "  TransID:" & pcTransId & vbCrLf & _
                       "The returned message is:" & vbCrLf & ex.Message
            Exit Function
        End Try

        ' With no dealer row, nothing is sent and GenLead returns False with no error message.
        If ldsEmail.Tables(0).Rows.Count >= 1 Then
            lcSendTo = ""
            lcEmailFrom = ""
            lcBcc = ""
            For Each objDataRow In ldsEmail.Tables(0).Rows
                lcSendTo = Trim(objDataRow("emailleadto" & lcSendToNA).ToString)
                lcEmailFrom = Trim(objDataRow("emailleadfrom" & lcSendToNA).ToString)
                lcBcc = Trim(objDataRow("emailleadbcc" & lcSendToNA).ToString)

                lcEmailSubject = Trim(objDataRow("emaillead" & lcSendToNA & "subject").ToString)
                ' The {#LCEMAIL#} placeholder in any of the three address settings is replaced by
                ' the customer's email. This lets a dealer route mail to or from the customer.
                lcSendTo = Replace(lcSendTo, "{#LCEMAIL#}", lcCustEmail)
                lcEmailFrom = Replace(lcEmailFrom, "{#LCEMAIL#}", lcCustEmail)
                lcBcc = Replace(lcBcc, "{#LCEMAIL#}", lcCustEmail)
            Next

            lcRouteEmail = ""
            ' The setting is used as a Boolean, so it must hold a value VB can convert, such as
            ' 0/1 or True/False. An empty one, from a null or a failed lookup, counts as off.
            Dim lcRouteLeadsPerBrand As String = GetDealerAttribute(pcDealerCode, "routeleadsperbrand")
            ' Per-brand routing matches the new vehicle's make by substring. For example, newmake
            ' "Ford" matches a stored make "Ford Trucks". If several rows match, the last one's
            ' address wins. An empty result keeps the dealer's normal To address.
            If lcRouteLeadsPerBrand <> "" AndAlso lcRouteLeadsPerBrand Then
                Try
                    ldsEmail = loSql.ReturnDataset("select emailleadto" & lcSendToNA & " from mailconfigperbrand (NOLOCK)" & _
                                                   " where dealercode = '" & Replace(pcDealerCode, "'", "''") & "'" & _
                                                   " and make LIKE '%" & Replace(lcNewMake, "'", "''") & "%'", 120)
                Catch ex As Exception
                    pcErrMsg = "An Exception has ocurred.  Method:" & Proc & "  TransID:" & pcTransId & vbCrLf & _
                               "The returned message is:" & vbCrLf & ex.Message
                    Exit Function
                End Try
                For Each objDataRow In ldsEmail.Tables(0).Rows
                    lcRouteEmail = objDataRow("emailleadto" & lcSendToNA).ToString.Trim()
                Next
                If Len(lcRouteEmail) > 0 Then
                    lcSendTo = lcRouteEmail
                End If

            End If

            ' For 11131 dealers, the subject from the dealers table is replaced by a fixed subject
            ' that ends in the hyperion value, and a fixed footer is added to the body.
            If pcDealerCode.StartsWith("11131") Then
                lcEmailSubject = "Intelliprice Trade-in - CYDEZO E-Lead - Retailer " & lcHyperion

                lcCustInfo = lcCustInfo & vbCrLf & vbCrLf & "Please contact the customer, via the preferred method above. THIS E-MAIL IS SENT AUTOMATICALLY. PLEASE DO NOT USER 'REPLY'. Any questions? Contact your Melvirix District Manager or the RENMEZA Regional Office ==============================" & vbCrLf
            End If

            loEmail = New Library.Email()
            ' This send sits outside any Try, so an exception from it goes straight to the caller
            ' of GenLead instead of into pcErrMsg.
            loEmail.SendEmail(lcEmailFrom, lcSendTo, lcEmailSubject, lcCustInfo, lcBcc, Library.Email.Format.Text, "", "")
            Try
                ' The test copy goes out only after the main send. If the copy fails, pcErrMsg is
                ' set and GenLead returns False even though the dealer already received the lead.
                If pcSendtoThisEmail <> "" Then
                    Dim objLeadPosting As New Library.Email()
                    objLeadPosting.SendEmail(lcEmailFrom, pcSendtoThisEmail, lcEmailSubject, lcCustInfo, "", Library.Email.Format.Text, "", "")
                End If
            Catch ex As Exception
                pcErrMsg = "An Exception has ocurred.  Method:" & Proc & "  TransID:" & pcTransId & vbCrLf & _
                                "The returned message is:" & vbCrLf & ex.Message
                Exit Function
            End Try

            GenLead = True
        End If

    End Function

    ''' <summary>
    ''' Returns the next order number for a transid's tradedistrib rows as a string. An existing max
    ''' of 3 gives "4", no rows or a null max give "1", and any failure gives "0".
    ''' </summary>
    Function GetMaxOrder(ByVal strTransid As String) As String
        Dim ldsResult As DataSet
        Dim lcOrder As String
        Dim loSql As New Library.Sql
        ldsResult = New DataSet
        lcOrder = ""
        Try
            ldsResult = loSql.ReturnDataset("select max([order]) MaxOrder from etradein.dbo.tradedistrib (NOLOCK) where transid=" & QuoteSqlValue(strTransid), 120)
            For Each objDataRow As DataRow In ldsResult.Tables(0).Rows
                lcOrder = objDataRow("MaxOrder").ToString().Trim()
            Next
            If lcOrder <> "" Then
                ' The Integer result is implicitly converted back to a String. A non-numeric
                ' MaxOrder makes CInt throw, which lands in the Catch and returns "0".
                lcOrder = CInt(lcOrder) + 1
            Else
                lcOrder = "1"
            End If
        Catch ex As Exception
            lcOrder = "0"
        End Try
        GetMaxOrder = lcOrder
    End Function

    ''' <summary>
    ''' Reads one column of the trade row for a transid. pcField is inserted into the SQL as a
    ''' column name, so it must be a real trade column. An empty field name, a missing row or any
    ''' error returns an empty string, and a null column also reads as empty.
    ''' </summary>
    Function GetTradeAttribute(ByVal pcTransid As String, ByVal pcField As String) As String

        Dim lds As New DataSet
        Dim loSQL As New Library.Sql
        Dim objDataRow As DataRow
        Dim lcRetVal As String
        lcRetVal = ""

        If pcField = "" Then
            GetTradeAttribute = ""
            Exit Function
        End If

        Try

            lds = loSQL.ReturnDataset("SELECT " & pcField & " FROM trade (NOLOCK) WHERE transid = '" & Replace(pcTransid, "'", "''") & "'", 120)
            ' If several rows match, the last row's value is returned.
            For Each objDataRow In lds.Tables(0).Rows
                lcRetVal = objDataRow(pcField).ToString()
            Next
            GetTradeAttribute = lcRetVal

        Catch ex As Exception
            GetTradeAttribute = ""
        Finally
            lds = Nothing
            objDataRow = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as GetTradeAttribute, applied to the dealers table keyed by dealerid. Callers
    ''' that use the result as a Boolean (pricerangeon, routeleadsperbrand) depend on the empty
    ''' string it returns for a missing row, a null or an error.
    ''' </summary>
    Function GetDealerAttribute(ByVal lcDealer As String, ByVal pcField As String) As String

        'Example: base = GetDealerAttribute("11107","emailLeadToGM")

        If pcField = "" Then
            GetDealerAttribute = ""
            Exit Function
        End If

        Dim loSQL As New Library.Sql
        Dim lds As New DataSet
        Dim lcRetVal As String
        lcRetVal = ""
        Try
            lds = loSQL.ReturnDataset("SELECT " & pcField & " FROM dealers (NOLOCK) where dealerid='" & Replace(lcDealer, "'", "''") & "'", 120)
            For Each objDataRow As DataRow In lds.Tables(0).Rows
                lcRetVal = objDataRow(pcField).ToString()
            Next
            GetDealerAttribute = lcRetVal
        Catch ex As Exception
            GetDealerAttribute = ""
        End Try

    End Function


    ''' <summary>
    ''' Wraps a value in single quotes and doubles any embedded quote. For example, O'Neil becomes
    ''' 'O''Neil', which keeps it one SQL string literal.
    ''' </summary>
    Private Function QuoteSqlValue(ByVal pcValue As String) As String
        Return "'" & Replace(pcValue, "'", "''") & "'"
    End Function

    ''' <summary>
    ''' Returns lnSpaces copies of the HTML non-breaking-space entity. For example, 3 gives
    ''' "&amp;nbsp;&amp;nbsp;&amp;nbsp;", and zero or a negative count gives an empty string.
    ''' </summary>
    Function GetSpaces(ByVal lnSpaces As Integer) As String

        Dim lnCtr As Integer
        Dim lcReturnSpaces As String

        lcReturnSpaces = ""
        lnCtr = 1

        Do While lnCtr <= lnSpaces
            lcReturnSpaces = lcReturnSpaces + "&nbsp;"
            lnCtr = lnCtr + 1
        Loop

        GetSpaces = lcReturnSpaces

    End Function


    ''' <summary>
    ''' Joins the condition-report rows into "Part:Description" pairs separated by commas. On a
    ''' database failure, it returns the same text it puts in pcErrMsg, so callers must test
    ''' pcErrMsg, not the result. It does not clear pcErrMsg when it succeeds.
    ''' </summary>
    Function ProcessCondRep(ByVal pcTransId As String, ByRef pcErrMsg As String) As String

        Dim lcSqlStmt, lcRetVal As String
        Dim objDataRow As DataRow
        Dim loSql As New Library.Sql
        Dim lds As DataSet

        lcSqlStmt = "select Area = (select [group] from condrep sc (NOLOCK) where sc.condrepid = tcr.condrepid), " & _
                    "Part = (select descrip from condrep sc (NOLOCK) where sc.condrepid = tcr.condrepid), " & _
                    "Description = case tcr.item_no " & _
                    "when 1 then (select desc1 from condrep sc (NOLOCK) where sc.condrepid = tcr.condrepid) " & vbTab & vbTab & vbTab & "   " & _
                    "when 2 then (select desc2 from condrep sc (NOLOCK) where sc.condrepid = tcr.condrepid) " & vbTab & vbTab & vbTab & "   " & _
                    "when 3 then (select desc3 from condrep sc (NOLOCK) where sc.condrepid = tcr.condrepid)                             " & _
                    "else '' " & _
                    "end from tradecondrep tcr (NOLOCK) where tcr.transid=" & QuoteSqlValue(pcTransId) & " order by 1,2 "

        lds = New DataSet
        Try
            lds = loSql.ReturnDataset(lcSqlStmt, 120)
        Catch ex As Exception
            pcErrMsg = "An Exception has ocurred.  Method:ProcessCondrep  TransID:" & pcTransId & Chr(13) & _
                       "The returned message is:" & Chr(13) & ex.Message
            ProcessCondRep = pcErrMsg
            Exit Function
        End Try
        lcRetVal = ""
        For Each objDataRow In lds.Tables(0).Rows
            lcRetVal = lcRetVal & Trim(objDataRow("Part").ToString) & ":" & Trim(objDataRow("Description").ToString) & ","
        Next
        If lcRetVal <> "" Then
            ' Drops the trailing comma. For example, "Hood:Dent,Door:Scratch," becomes
            ' "Hood:Dent,Door:Scratch".
            lcRetVal = Left(lcRetVal, Len(lcRetVal) - 1)
        End If
        ProcessCondRep = lcRetVal

    End Function

    ''' <summary>
    ''' Lists a transid's EQUIP tradedetail names in name order, separated by commas, such as
    ''' "Air,Radio". pcErrMsg is cleared on entry, so a non-empty message after the call means this
    ''' call failed. The return value then repeats the message, including the full exception text.
    ''' </summary>
    Function ProcessEquip(ByVal pcTransId As String, ByRef pcErrMsg As String) As String

        Dim loSql As New Library.Sql
        Dim lds As DataSet
        Dim lcSqlStmt As String
        Dim lcRetVal As String
        Dim objDataRow As DataRow

        pcErrMsg = ""
        lds = New DataSet

        lcSqlStmt = "SELECT name FROM tradedetail (NOLOCK) WHERE transid = " & QuoteSqlValue(Trim(pcTransId)) & " AND type = 'EQUIP' order by 1"

        Try
            lds = loSql.ReturnDataset(lcSqlStmt, 120)
        Catch ex As Exception
            pcErrMsg = "An Exception has ocurred.  Method:ProcessEquip  TransID:" & pcTransId & Chr(13) & _
                       "The returned message is:" & Chr(13) & ex.ToString
            ProcessEquip = pcErrMsg
            Exit Function
        End Try


        lcRetVal = ""

        For Each objDataRow In lds.Tables(0).Rows
            lcRetVal = lcRetVal & Trim(objDataRow("name").ToString) & ","
        Next
        If lcRetVal <> "" Then
            lcRetVal = Left(lcRetVal, Len(lcRetVal) - 1)
        End If
        ProcessEquip = lcRetVal

    End Function


    ''' <summary>
    ''' Repeats str_Character int_Repeat times, twice by default. For example, ("-", 3) gives "---",
    ''' and a count of 0 or below gives an empty string.
    ''' </summary>
    Function str_Repeat(ByVal str_Character As String, Optional ByVal int_Repeat As Integer = 2) As String
        Dim strResult As String
        Dim intCount As Integer

        strResult = ""


        For intCount = 1 To int_Repeat
            strResult &= str_Character
        Next
        str_Repeat = strResult
    End Function

    ''' <summary>
    ''' Runs the lead-post vehicle-key procedure for strNewVehid and returns the strfield column of
    ''' the first row. On failure it returns the error text and puts the same text in pcErrMsg. With
    ''' no row it returns an empty string with a not-found message. Callers must check pcErrMsg to
    ''' tell these cases apart.
    ''' </summary>
    Function str_VehicleSource_Id(ByVal pcTransId As String, ByVal strNewVehid As String, ByRef pcErrMsg As String, ByVal strfield As String) As String
        pcErrMsg = ""
        Dim lcSqlStmt As String
        Dim lds As New DataSet
        Dim loSQL As New Library.Sql()

        lcSqlStmt = "stp_ldpt_GetLeadPostVehicleKey '" & Replace(strNewVehid, "'", "''") & "'"
        Try
            lds = loSQL.ReturnDataset(lcSqlStmt, 120)
        Catch ex As Exception
            pcErrMsg = "Exception in str_VehicleSource_Id. Error:" & ex.ToString
            str_VehicleSource_Id = pcErrMsg
            Exit Function
        End Try

        If lds.Tables(0).Rows.Count > 0 Then
            str_VehicleSource_Id = lds.Tables(0).Rows(0)(strfield)
        Else
            pcErrMsg = "Error: Vehicle was not found in wholesale market partner table"
            str_VehicleSource_Id = ""
        End If
    End Function

    ''' <summary>
    ''' Posts the string body and returns the response decoded as ASCII. Characters outside ASCII
    ''' become "?" in both directions. Failures are not thrown: they come back as text starting with
    ''' "Error in Post: ", so callers have to check for that prefix.
    ''' </summary>
    Function HTTPPost_WebClient(ByVal str_HostURL As String, ByVal str_XMLData As String, ByVal str_UserID As String, ByVal str_Password As String) As String
        Dim postData As Byte()
        Dim responseData As Byte()

        Dim objWebClient As WebClient = New WebClient

        Try
            postData = Encoding.ASCII.GetBytes(str_XMLData)
            If str_UserID <> "" Then
                'used if basic authentication is required by the receiving application
                objWebClient.Credentials = New System.Net.NetworkCredential(str_UserID, str_Password)
            End If
            responseData = objWebClient.UploadData(str_HostURL, "POST", postData)
            HTTPPost_WebClient = Encoding.ASCII.GetString(responseData)
        Catch ex As Exception
            HTTPPost_WebClient = "Error in Post: " & ex.Message
        Finally
            objWebClient = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Marks the lead as sent by calling the status procedure with 3. It is skipped for dealers
    ''' whose verifyproc is "1" or "3". Any failure is emailed as an HTML message instead of being
    ''' raised, so the caller never sees it.
    ''' </summary>
    Public Sub sub_UpdateLeadCopyStatus(ByVal str_Transid As String, ByVal str_DealerID As String)
        Dim loSql As New Library.Sql()
        Dim str_SPUpdateLeadCopyStatus As String

        Try
            Dim str_VerifyProc As String = GetDealerAttribute(str_DealerID, "verifyproc")
            If (str_VerifyProc = "1" Or str_VerifyProc = "3") Then
                Exit Sub
            End If

            str_SPUpdateLeadCopyStatus = "stp_updateLeadCopyStatus " & QuoteSqlValue(str_Transid) & ", 3" '3 - Sent

            loSql.ExecuteSql(str_SPUpdateLeadCopyStatus, Nothing, CommandType.Text, 120)

        Catch ex As Exception
            Dim loEmail As Library.Email = New Library.Email
            ' A missing app setting reads as Nothing, and VB treats Nothing as equal to "", so
            ' both a missing and an empty EmailErrorsTo fall back to the fixed address.
            Dim EmailTo As String = IIf(System.Configuration.ConfigurationManager.AppSettings("EmailErrorsTo") = "", "it@company.example", System.Configuration.ConfigurationManager.AppSettings("EmailErrorsTo"))
            Dim sMessage As String = "LeadPosting() Error while updating new LeadStatus field for transid " & str_Transid & " - " & ex.Message
            loEmail.SendEmail("Lead Posting Error <leadposting@company.example>", EmailTo, "sub_UpdateLeadCopyStatus() Error", sMessage, "", Library.Email.Format.HTML, "", "")

        Finally
            loSql = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Returns a lead to status 1 and clears its disposition. The two procedures run in order with
    ''' no transaction. If the first fails, the second is skipped, and the empty Catch hides the
    ''' failure from the caller.
    ''' </summary>
    Public Sub sub_UndoLeadCopyStatus(ByVal str_Transid As String)
        Dim loSql As New Library.Sql()
        Dim strSql As String
        Try
            strSql = "stp_updateLeadCopyStatus " & QuoteSqlValue(str_Transid) & ", 1" '1 - created

            loSql.ExecuteSql(strSql, Nothing, CommandType.Text, 120)

            strSql = "stp_ldpt_UpdateLeadDisposition " & QuoteSqlValue(str_Transid) & ", null"

            loSql.ExecuteSql(strSql, Nothing, CommandType.Text, 120)

        Catch ex As Exception

        Finally
            loSql = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Picks an app-settings username and password pair by prefix. The dealer id prefixes 3056 and
    ''' 909 are checked first, then prefixes of the trade's origdealercode. The first match wins,
    ''' and when nothing matches, objReqCredentials is left as the caller passed it. With the
    ''' default empty transid, the origdealercode lookup returns empty, so only the dealer id checks
    ''' can match.
    ''' </summary>
    Public Sub sub_CheckLoginCredential(ByRef objReqCredentials As System.Net.ICredentials, ByVal strDealerid As String, Optional ByVal strTransid As String = "")
        Dim strOrigDealerCode As String = GetTradeAttribute(strTransid, "origdealercode")

        If strDealerid.StartsWith("3056") Then
            objReqCredentials = New System.Net.NetworkCredential(ConfigurationManager.AppSettings("VWLMSUsername"), ConfigurationManager.AppSettings("VWLMSPassword"))
        ElseIf strDealerid.StartsWith("909") Then 'Subaru original dealer starts with 909
            objReqCredentials = New System.Net.NetworkCredential(ConfigurationManager.AppSettings("SubaruUsername"), ConfigurationManager.AppSettings("SubaruPassword"))
        ElseIf strOrigDealerCode.StartsWith("9700") Then
            objReqCredentials = New System.Net.NetworkCredential(ConfigurationManager.AppSettings("NissanUsername"), ConfigurationManager.AppSettings("NissanPassword"))
        ElseIf strOrigDealerCode.StartsWith("9701") Then
            objReqCredentials = New System.Net.NetworkCredential(ConfigurationManager.AppSettings("NissanPCUsername"), ConfigurationManager.AppSettings("NissanPCPassword"))
        ElseIf strOrigDealerCode.StartsWith("9750") Then
            objReqCredentials = New System.Net.NetworkCredential(ConfigurationManager.AppSettings("InfinitiUsername"), ConfigurationManager.AppSettings("InfinitiPassword"))
        ElseIf strOrigDealerCode.StartsWith("9751") Then
            objReqCredentials = New System.Net.NetworkCredential(ConfigurationManager.AppSettings("InfinitiPCUsername"), ConfigurationManager.AppSettings("InfinitiPCPassword"))
        ElseIf strOrigDealerCode.StartsWith("1148") Then
            objReqCredentials = New System.Net.NetworkCredential(ConfigurationManager.AppSettings("HyundaiUsername"), ConfigurationManager.AppSettings("HyundaiPassword"))
        End If
    End Sub

    ''' <summary>
    ''' Returns the trimmed visitorid from the first row of the procedure's result. No row or any
    ''' error gives an empty string.
    ''' </summary>
    Public Function fnc_GetVisitorID(ByVal strTransid As String) As String
        Dim loSql As New Library.Sql()
        Dim strSql As String
        Dim ds As DataSet
        strSql = "stp_LDPT_GetVisitorId " & QuoteSqlValue(strTransid)
        fnc_GetVisitorID = ""
        Try
            ds = loSql.ReturnDataset(strSql, 120)
            If ds.Tables(0).Rows.Count > 0 Then
                fnc_GetVisitorID = ds.Tables(0).Rows(0)("visitorid").ToString.Trim
            End If

        Catch ex As Exception
            fnc_GetVisitorID = ""
        Finally
            loSql = Nothing
            ds = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Builds a tracking code from the first row of the sales-match parameters. DB nulls and the
    ''' literal text "NULL" both count as empty.
    ''' </summary>
    Public Function fnc_GetTrackingCode(ByVal strTransid As String) As String
        Dim loSql As New Library.Sql()
        Dim strSql As String
        Dim ds As DataSet
        Dim strSite, strArea As String
        Dim strCreative, strDCC, strDCP As String
        strSql = "stp_LDPT_GetSalesMatchParams " & QuoteSqlValue(strTransid)
        strSite = ""
        strArea = ""
        strCreative = ""
        strDCC = ""
        strDCP = ""
        fnc_GetTrackingCode = ""

        Try
            ds = loSql.ReturnDataset(strSql, 120)
            If ds.Tables(0).Rows.Count > 0 Then
                strSite = IIf(IsDBNull(ds.Tables(0).Rows(0)("site")), "", ds.Tables(0).Rows(0)("Site"))
                strArea = IIf(IsDBNull(ds.Tables(0).Rows(0)("area")), "", ds.Tables(0).Rows(0)("area"))
                strCreative = IIf(IsDBNull(ds.Tables(0).Rows(0)("creative")), "", ds.Tables(0).Rows(0)("creative"))
                strDCC = IIf(IsDBNull(ds.Tables(0).Rows(0)("dcc")), "", ds.Tables(0).Rows(0)("dcc"))
                strDCP = IIf(IsDBNull(ds.Tables(0).Rows(0)("dcp")), "", ds.Tables(0).Rows(0)("dcp"))
            End If

            If strSite = "NULL" Then strSite = ""
            If strArea = "NULL" Then strArea = ""
            If strCreative = "NULL" Then strCreative = ""
            If strDCC = "NULL" Then strDCC = ""
            If strDCP = "NULL" Then strDCP = ""

            ' site, area and creative take precedence. For example, site "ABC", empty area and
            ' creative "X" give "abcx". Only when all three are empty are dcp and dcc used, as
            ' "dcp;dcc", such as "p1;c2".
            If strSite <> "" Or strArea <> "" Or strCreative <> "" Then
                fnc_GetTrackingCode = strSite.ToLower + strArea.ToLower + strCreative.ToLower
            ElseIf strDCC <> "" Or strDCP <> "" Then
                fnc_GetTrackingCode = strDCP.ToLower + ";" + strDCC.ToLower
            End If

        Catch ex As Exception
            fnc_GetTrackingCode = ""
        Finally
            loSql = Nothing
            ds = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Saves the same ping-response text once for each custom parameter defined for the dealer,
    ''' keyed by paramID and transid. Errors are swallowed, so a failure partway leaves the earlier
    ''' rows saved.
    ''' </summary>
    Public Sub sub_SaveCustomParam(ByVal sDealer As String, ByVal sTransID As String, ByRef sPingResp As String)
        Dim loSql As New Library.Sql
        Dim ldsData As New DataSet
        Dim drow As DataRow
        Try
            ldsData = loSql.ReturnDataset("stp_LDS_getCustomParamBydealer '" & Replace(sDealer, "'", "''") & "'", 120)
            For Each drow In ldsData.Tables(0).Rows
                ' paramID is inserted unquoted, so it is expected to be numeric. The response text
                ' is quoted with its apostrophes doubled.
                loSql.ExecuteSql("stp_LDS_addCustomParamInfo " & drow("paramID") & ",'" & Replace(sPingResp, "'", "''") & "'," & QuoteSqlValue(sTransID), Nothing, CommandType.Text, 120)
            Next
        Catch ex As Exception

        Finally
            loSql = Nothing
            ldsData = Nothing
            drow = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reads a lead's stored custom-parameter value, but only when the dealer has parameters
    ''' defined. Otherwise it returns an empty string without querying. If several rows come back,
    ''' the last row's value is returned.
    ''' </summary>
    Public Function fnc_GetCustomParam(ByVal sDealer As String, ByVal sTransID As String) As String
        Dim loSql As New Library.Sql
        Dim ldsDealer As New DataSet
        Dim drow As DataRow
        Dim sParamData As String = ""
        Try
            ldsDealer = loSql.ReturnDataset("stp_LDS_getCustomParamBydealer '" & Replace(sDealer, "'", "''") & "'", 120)
            If ldsDealer.Tables(0).Rows.Count > 0 Then
                'this dealer has parameter defined
                ldsDealer.Clear()
                ldsDealer = loSql.ReturnDataset("stp_LDS_getCustomParamInfoByleadID " & QuoteSqlValue(sTransID), 120)
                For Each drow In ldsDealer.Tables(0).Rows
                    ' A null paramValue cannot be assigned to a String. The exception then reaches
                    ' the Catch, and the function returns an empty string.
                    sParamData = drow("paramValue")
                Next
            End If
            fnc_GetCustomParam = sParamData
        Catch ex As Exception
            fnc_GetCustomParam = ""
        Finally
            loSql = Nothing
            ldsDealer = Nothing
            drow = Nothing
        End Try
    End Function

End Module
