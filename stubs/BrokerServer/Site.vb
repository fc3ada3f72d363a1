' State of the broker stand-in (accounts and holdings from the data file, orders and sessions in
' memory) and the pages and endpoints built from it.

Module Site

    Class Holding
        Public Symbol As String
        Public Description As String
        Public Exchange As String
        Public Quantity As Long
        Public Price As Decimal
        Public Book As Decimal
    End Class

    Class Account
        Public Number As String
        Public Currency As String
        Public Type As String
        Public Cash As Decimal
        Public Holdings As New List(Of Holding)
    End Class

    Class Order
        Public Account As String
        Public Symbol As String
        Public Exchange As String
        Public Action As String
        Public Quantity As Decimal
        Public OrderType As String
        Public Price As Decimal
        Public Duration As String
        Public Submitted As DateTime
        Public Status As String
    End Class

    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly StateLock As New Object
    Private ReadOnly Accounts As New List(Of Account)
    Private ReadOnly Orders As New List(Of Order)
    Private ReadOnly Sessions As New Dictionary(Of String, String)   ' wb_session -> XSRF-TOKEN
    Private ReadOnly Random As RandomNumberGenerator = RandomNumberGenerator.Create()

    ''' <summary>Reads ACCOUNT and HOLDING lines (see accounts.txt); "#" lines and empty lines are skipped.</summary>
    Sub LoadData(path As String)
        For Each raw In File.ReadAllLines(path)
            Dim line = raw.Trim()
            If line = "" OrElse line.StartsWith("#") Then Continue For
            Dim f = line.Split("|"c)
            If f(0) = "ACCOUNT" AndAlso f.Length = 5 Then
                Accounts.Add(New Account With {.Number = f(1), .Currency = f(2), .Type = f(3), .Cash = Decimal.Parse(f(4), Inv)})
            ElseIf f(0) = "HOLDING" AndAlso f.Length = 8 AndAlso FindAccount(f(1)) IsNot Nothing Then
                FindAccount(f(1)).Holdings.Add(New Holding With {.Symbol = f(2), .Description = f(3), .Exchange = f(4),
                    .Quantity = Long.Parse(f(5), Inv), .Price = Decimal.Parse(f(6), Inv), .Book = Decimal.Parse(f(7), Inv)})
            Else
                Throw New InvalidDataException("Bad line in " & path & ": " & line)
            End If
        Next
    End Sub

    ''' <summary>Answers one request to www.td.com or webbroker.td.com.</summary>
    Function Handle(host As String, method As String, target As String, headers As Dictionary(Of String, String), body As String) As Reply
        Dim path = target, query = ""
        If target.Contains("?") Then
            path = target.Substring(0, target.IndexOf("?"c))
            query = target.Substring(target.IndexOf("?"c) + 1)
        End If
        If host = "www.td.com" Then
            If method <> "GET" Then Return NotFound()
            Return Page(200, "TD stand-in home", "<p>This is the stand-in for the bank's home page.</p>")
        End If
        SyncLock StateLock
            Dim session = GetCookie(headers, "wb_session")
            Dim signedIn = Sessions.ContainsKey(session)
            If Not signedIn AndAlso (path.StartsWith("/rest/") OrElse path = "/holdings" OrElse path = "/orderstatus") Then
                Return Json(401, Failure("Not signed in"))
            End If
            If method = "POST" Then
                Dim token = If(headers.ContainsKey("x-xsrf-token"), headers("x-xsrf-token"), "")
                If Not signedIn OrElse token <> Sessions(session) Then Return Json(403, Failure("XSRF token mismatch"))
                If path.StartsWith("/rest/orders/") Then
                    Dim action = path.Substring("/rest/orders/".Length)
                    If {"validate", "place", "modify", "cancel"}.Contains(action) Then Return Json(200, OrderAction(action, body))
                End If
                Return NotFound()
            End If
            If method <> "GET" Then Return NotFound()
            If path = "/rest/accounts/summary" Then Return Json(200, Summary())
            If path = "/holdings" OrElse path = "/orderstatus" Then
                Dim account = FindAccount(QueryValue(query, "account"))
                If account Is Nothing Then Return NotFound()
                Return Html(200, If(path = "/holdings", HoldingsPage(account), OrderStatusPage(account)))
            End If
            If path.StartsWith("/rest/") Then Return NotFound()
            ' Any GET of another page by a browser without a session signs it in at once, with a
            ' new session and XSRF token and no password asked, unlike the real broker site, which
            ' needs a sign-in first.
            Dim reply = Page(200, "WebBroker stand-in", AccountLinks())
            If Not signedIn Then
                session = NewToken()
                Dim xsrf = NewToken()
                Sessions(session) = xsrf
                reply.Cookies.Add($"wb_session={session}; Path=/; Secure; HttpOnly")
                reply.Cookies.Add($"XSRF-TOKEN={xsrf}; Path=/; Secure")
            End If
            Return reply
        End SyncLock
    End Function

    Function AccountLinks() As String
        Dim sb As New StringBuilder("<h1>WebBroker stand-in</h1>" & vbLf & "<ul>" & vbLf)
        For Each a In Accounts
            sb.Append($"<li>{a.Number} <a href=""/holdings?account={a.Number}"">Holdings</a> <a href=""/orderstatus?account={a.Number}"">Order Status</a></li>{vbLf}")
        Next
        Return sb.Append("</ul>").ToString()
    End Function

    Function Summary() As String
        Dim list As New JArray
        For Each a In Accounts
            list.Add(New JObject(
                New JProperty("accountNumber", a.Number),
                New JProperty("accountType", a.Type),
                New JProperty("currency", a.Currency),
                New JProperty("netEquity", Money(a.Cash + MarketValue(a))),
                New JProperty("cash", Money(a.Cash)),
                New JProperty("marketValue", Money(MarketValue(a))),
                New JProperty("bookValue", Money(BookValue(a)))))
        Next
        Return New JObject(New JProperty("accounts", list)).ToString(Formatting.None)
    End Function

    Function HoldingsPage(a As Account) As String
        Dim market = MarketValue(a)
        Dim sb As New StringBuilder
        sb.Append("<html><head><title>Holdings</title></head><body>" & vbLf)
        sb.Append($"<div class=""td-wb-account-label""><span class=""td-wb-account-label__number"">{a.Number}</span>{vbLf}")
        sb.Append($"<div class=""td-wb-account-label__desc""><span>{a.Currency}</span> <span _ngcontent-c1="""">{a.Type}</span></div></div>{vbLf}")
        sb.Append($"<div class=""td-wb-account-totals__total-balance-amount"">{Money(a.Cash + market)}</div>{vbLf}")
        sb.Append($"<div>Cash Balance</div><div class=""td-wb-amount"">{Money(a.Cash)}</div>{vbLf}")
        sb.Append($"<div>Investments</div><div class=""td-wb-amount"">{Money(market)}</div>{vbLf}")
        sb.Append($"<div>Book Value</div><span class=""td-wb-holdings-di-totals__value td-wb-holdings-di-totals__value--book"">{Money(BookValue(a))}</span>{vbLf}")
        If a.Holdings.Count = 0 Then
            sb.Append("<p>There are no holdings in your account.</p>" & vbLf)
        Else
            sb.Append("<table><tr><th>Symbol</th><th>Status</th><th>Quantity</th><th>Price</th><th>Average Cost</th><th>Market Value</th><th>Book Value</th><th>Gain/Loss</th><th>% of Portfolio</th></tr>" & vbLf)
            For Each h In a.Holdings
                Dim value = h.Quantity * h.Price
                Dim average = If(h.Quantity = 0, 0D, h.Book / h.Quantity)
                Dim percent = If(market = 0, 0D, value / market * 100)
                Const Cell = "<td class=""ng-star-inserted"">"
                sb.Append($"<tr><td aria-label=""Holdings Details""><span class=""td-wb-market"" data-label=""{h.Exchange}"">{h.Exchange}</span> <a class=""td-wb-symbol-title"">{h.Symbol}</a> <span title=""{h.Description}"">{h.Description}</span></td>")
                sb.Append($"{Cell}</td>{Cell}{h.Quantity.ToString(Inv)}</td>{Cell}${Money(h.Price)}</td>{Cell}${Money(average)}</td>{Cell}${Money(value)}</td>{Cell}${Money(h.Book)}</td>")
                sb.Append($"{Cell}<span class=""td-wb-gain"">${Money(value - h.Book)}</span></td>{Cell}{Money(percent)}%</td></tr>{vbLf}")
            Next
            sb.Append("</table>")
        End If
        Return sb.Append("</body></html>").ToString()
    End Function

    Function OrderStatusPage(a As Account) As String
        Dim list = Orders.FindAll(Function(o) o.Account = a.Number)
        list.Sort(Function(x, y) y.Submitted.CompareTo(x.Submitted))
        Dim sb As New StringBuilder
        sb.Append("<html><head><title>Order Status</title></head><body>" & vbLf)
        sb.Append($"<div class=""td-wb-account""><span ng-bind=""$ctrl.account.number"">{a.Number}</span></div>{vbLf}")
        If list.Count = 0 Then
            sb.Append("<p>There are no open or filled orders to view at this time.</p>" & vbLf)
            Return sb.Append("</body></html>").ToString()
        End If
        Dim showing = $"<div class=""td-wb-showing"">Showing Orders 1 - {list.Count} of {list.Count}</div>{vbLf}"
        sb.Append(showing).Append("<table>" & vbLf)
        For Each o In list
            Dim quote = o.Price
            Dim held = Accounts.SelectMany(Function(x) x.Holdings).FirstOrDefault(Function(h) h.Symbol = o.Symbol)
            If held IsNot Nothing Then quote = held.Price
            Dim duration = "<span>Day</span>"
            If o.Duration.ToUpperInvariant() = "GTC" OrElse o.Duration.ToUpperInvariant() = "GTD" Then
                duration = $"<span>Good 'til</span> <span>Cancel</span> <span ng-bind=""row.goodTillDate | renderDate"">({o.Submitted.AddDays(30).ToString("yyyy-MM-dd", Inv)})</span>"
            End If
            sb.Append($"<tr><td><span ng-bind=""row.extendedTerms.orderAction"">{o.Action}</span></td><td><span ng-if=""$ctrl.valueDefined()"">{o.Exchange}</span> <span ng-bind=""row.security.type"">{o.Symbol}</span></td>")
            ' Bid and ask here are one cent either side of a held symbol's price, or of the
            ' order's own price, and never move; they are not live market quotes.
            sb.Append($"<td><span>Bid</span> <span ng-bind=""tdWbOrderStatusQuoteController.getBidPrice() | renderCurrency"">${Money(quote - 0.01D)}</span> <span>Ask</span> <span ng-bind=""tdWbOrderStatusQuoteController.getAskPrice() | renderCurrency"">${Money(quote + 0.01D)}</span></td>")
            sb.Append($"<td><span ng-bind=""row.extendedTerms.triggerIndicator"">{o.OrderType}</span> <span ng-bind=""row.originalPriceType"">${Money(o.Price)}</span></td><td>{duration}</td>")
            sb.Append($"<td><span ng-bind=""row.submissionDate | renderDate"">{o.Submitted.ToString("yyyy-MM-dd", Inv)}</span> <span ng-bind=""row.submissionDate | renderTimestamp"">{o.Submitted.ToString("HH:mm:ss", Inv)} ET</span></td>")
            sb.Append($"<td><span ng-class=""$ctrl.getClassesForStatus(row)"">{o.Status}</span></td><td><div ng-if=""$ctrl.showQuantityFillInfo()""><span>0</span> <span translate=""tdWbInputDollarPercent.FILL_OF"">of</span> {o.Quantity.ToString("0.####", Inv)}</div></td></tr>{vbLf}")
        Next
        sb.Append("</table>" & vbLf).Append(showing)
        Return sb.Append("</body></html>").ToString()
    End Function

    ''' <summary>Validates, places, modifies or cancels an order; returns the JSON answer.</summary>
    Function OrderAction(action As String, body As String) As String
        Dim j As JObject
        Try
            j = JObject.Parse(body)
        Catch ex As JsonException
            Return Failure("Request body is not JSON")
        End Try
        Dim number = Field(j, "accountNumber")
        If FindAccount(number) Is Nothing Then Return Failure("Unknown account " & number)
        Dim quantity As Decimal
        If action = "validate" OrElse action = "place" Then
            If Not ParseQuantity(Field(j, "quantity"), quantity) Then Return Failure("Quantity must be above 0")
            If action = "validate" Then Return Success(Nothing)
            Dim submitted = DateTime.Now
            submitted = submitted.AddTicks(-(submitted.Ticks Mod TimeSpan.TicksPerSecond))
            While Orders.Exists(Function(o) o.Account = number AndAlso o.Submitted = submitted)
                submitted = submitted.AddSeconds(1)
            End While
            ' An order placed here starts Open and later can only become Cancelled; none is ever
            ' filled and holdings never change, so the fill count on the status page stays 0,
            ' unlike orders at a real broker.
            Orders.Add(New Order With {.Account = number, .Symbol = Field(j, "symbol"), .Exchange = Field(j, "exchange"),
                .Action = Field(j, "action"), .Quantity = quantity, .OrderType = Field(j, "orderType"),
                .Price = CDec(Val(Field(j, "price"))), .Duration = Field(j, "duration"), .Submitted = submitted, .Status = "Open"})
            Return Success(OrderId(submitted))
        End If
        Dim id = Field(j, "orderId")
        Dim order = Orders.Find(Function(o) o.Account = number AndAlso OrderId(o.Submitted) = id)
        If order Is Nothing Then Return Failure("Unknown order " & id)
        If action = "cancel" Then
            order.Status = "Cancelled"
            Return Success(id)
        End If
        If order.Status <> "Open" Then Return Failure("Order is not open")
        If Not ParseQuantity(Field(j, "quantity"), quantity) Then Return Failure("Quantity must be above 0")
        order.OrderType = Field(j, "orderType")
        order.Price = CDec(Val(Field(j, "price")))
        order.Quantity = quantity
        order.Duration = Field(j, "duration")
        Return Success(id)
    End Function

    Function FindAccount(number As String) As Account
        Return Accounts.Find(Function(a) a.Number = number)
    End Function

    Function MarketValue(a As Account) As Decimal
        Return a.Holdings.Sum(Function(h) h.Quantity * h.Price)
    End Function

    Function BookValue(a As Account) As Decimal
        Return a.Holdings.Sum(Function(h) h.Book)
    End Function

    Function Money(value As Decimal) As String
        Return value.ToString("0.00", Inv)
    End Function

    Function OrderId(submitted As DateTime) As String
        Return submitted.ToString("yyyyMMdd HH:mm:ss", Inv)
    End Function

    Function ParseQuantity(text As String, ByRef quantity As Decimal) As Boolean
        Return Decimal.TryParse(text, NumberStyles.Float, Inv, quantity) AndAlso quantity > 0
    End Function

    ''' <summary>The text of a JSON field (strings and numbers alike); "" when missing or null.</summary>
    Function Field(j As JObject, name As String) As String
        Dim value = TryCast(j(name), JValue)
        If value Is Nothing OrElse value.Value Is Nothing Then Return ""
        Return Convert.ToString(value.Value, Inv).Trim()
    End Function

    Function GetCookie(headers As Dictionary(Of String, String), name As String) As String
        If Not headers.ContainsKey("cookie") Then Return ""
        For Each part In headers("cookie").Split(";"c)
            Dim pair = part.Trim()
            If pair.StartsWith(name & "=") Then Return pair.Substring(name.Length + 1)
        Next
        Return ""
    End Function

    Function QueryValue(query As String, name As String) As String
        For Each part In query.Split("&"c)
            If part.StartsWith(name & "=") Then Return Uri.UnescapeDataString(part.Substring(name.Length + 1))
        Next
        Return ""
    End Function

    Function NewToken() As String
        Dim bytes(15) As Byte
        Random.GetBytes(bytes)
        Return BitConverter.ToString(bytes).Replace("-", "").ToLowerInvariant()
    End Function

    Function Success(id As String) As String
        Dim answer As New JObject(New JProperty("status", "OK"))
        If id IsNot Nothing Then answer.Add("orderId", id)
        Return answer.ToString(Formatting.None)
    End Function

    Function Failure(message As String) As String
        Return New JObject(New JProperty("status", "ERROR"), New JProperty("message", message)).ToString(Formatting.None)
    End Function

    Function Json(status As Integer, body As String) As Reply
        Return New Reply With {.Status = status, .ContentType = "application/json", .Body = body}
    End Function

    Function Html(status As Integer, body As String) As Reply
        Return New Reply With {.Status = status, .ContentType = "text/html; charset=utf-8", .Body = body}
    End Function

    ''' <summary>A plain HTML page with a title and the given body markup.</summary>
    Function Page(status As Integer, title As String, content As String) As Reply
        Return Html(status, $"<html><head><title>{title}</title></head><body>{vbLf}{content}{vbLf}</body></html>")
    End Function

    Function NotFound() As Reply
        Return Page(404, "Not Found", "<p>Not found.</p>")
    End Function

End Module
