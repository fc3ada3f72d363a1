' Holds one order record for display, serialization and data binding, with prices, quantities,
' times and identifiers kept as text. Most properties store their value in a private field and
' then call OnPropertyChanged with the property's own name, so a bound view refreshes that one
' column. The auto-implemented properties raise no notification. FilledInfo is rebuilt from
' QtyFilled and AvgFilledPrice each time it is read. Option Strict Off permits the implicit
' String-to-number conversions used by OrderMode and FilledInfo.
Option Strict Off
Imports System.ComponentModel

''' <summary>
''' Lets the runtime serialize every instance field of an order, including the private backing
''' fields below.
''' </summary>
<Serializable()>
Public Class OrderClass
    Implements INotifyPropertyChanged
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Private mOrderBroker As String
    ''' <summary>
    ''' These four fields start as empty strings, so a bound view shows blank text rather than
    ''' Nothing before they are assigned. The other String fields start as Nothing.
    ''' </summary>
    Private mAccountName As String = ""
    Private mAccountNum As String = ""
    Private mSymbol As String = ""
    Private mNews As String = ""
    ''' <summary>
    ''' NewsAge reads as 100 until it is assigned, unlike the other numeric state, which starts at
    ''' zero.
    ''' </summary>
    Private mNewsAge As Single = 100
    Private mSecType As String
    Private mDescription As String
    Private mExChange As String
    Private mSubExChange As String
    Private mCurrency As String
    Private mOrderAction As String
    Private mOrderType As String
    Private mOrderPrice As String
    Private mStopPrice As String
    Private mQtyOrder As String
    Private mQtyFilled As String
    Private mQtyRemain As String
    Private mFilledInfo As String
    Private mOrderSendTime As String
    Private mOrderActiveTime As String
    Private mOrderExpireDate As String
    Private mAvgFilledPrice As String
    Private mDuration As String
    ''' <summary>
    ''' Stored as Integer although the OrderMode property exchanges String. The conversion happens
    ''' inside the property accessors.
    ''' </summary>
    Private mOrderMode As Integer
    Private mOrderSubmitTime As String
    Private mLastUpdate As String
    Private mOrderIdAtom As String
    Private mOrderIdBroker As String
    Private mOrderKeyEncoded As String
    Private mOrderStatus As String
    Private mOrderBackGround As Boolean
    Private mOrderConditon As Boolean
    Private mAutoOrder As Boolean

    ''' <summary>
    ''' These auto-implemented properties raise no PropertyChanged event. A bound view therefore
    ''' shows a new value only after some other notification makes it refresh.
    ''' </summary>
    Public Property NeedDelete As Boolean
    Public Property CommissionCost As String
    Public Property CurrencyCode As String
    Public Property PctFilled As String
    Public Property AccountId As String
    Public Property OrderBuyingPower As String
    Public Property PrincipalValue As String
    Public Property PrincipalTotal As String
    Public Property OrderGroupStatus As String
    Public Property QtyLastReq As String
    Public Property CreateById As String
    Public Property AfterMarketEnabled As Boolean
    ''' <summary>
    ''' Fixed captions for row buttons. They are read-only and always return the text they are
    ''' initialized with.
    ''' </summary>
    ReadOnly Property ModifyButtonText As String = "Modify"
    ReadOnly Property CancelButtonText As String = "Cancel"

    ''' <summary>
    ''' Name must match a property name exactly, including the spelling of OrderConditon, or
    ''' bindings to that property will not refresh. When no handler is attached, RaiseEvent does
    ''' nothing.
    ''' </summary>
    Protected Sub OnPropertyChanged(Name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(Name))
    End Sub

    Public Property AccountName() As String
        Get
            Return mAccountName
        End Get
        Set(ByVal value As String)
            mAccountName = value
            OnPropertyChanged("AccountName")
        End Set
    End Property

    Public Property AccountNum() As String
        Get
            Return mAccountNum
        End Get
        Set(ByVal value As String)
            mAccountNum = value
            OnPropertyChanged("AccountNum")
        End Set
    End Property

    Public Property Symbol() As String
        Get
            Return mSymbol
        End Get
        Set(ByVal value As String)
            mSymbol = value
            OnPropertyChanged("Symbol")
        End Set
    End Property

    Public Property SecType() As String
        Get
            Return mSecType
        End Get
        Set(ByVal value As String)
            mSecType = value
            OnPropertyChanged("SecType")
        End Set
    End Property

    ''' <summary>
    ''' The backing field mBidAsk is declared near the end of the class. Declaration order does not
    ''' matter in Visual Basic.
    ''' </summary>
    Public Property BidAsk() As String
        Get
            Return mBidAsk
        End Get
        Set(ByVal value As String)
            mBidAsk = value
            OnPropertyChanged("BidAsk")
        End Set
    End Property


    ''' <summary>
    ''' Starts as Nothing rather than an empty string.
    ''' </summary>
    Public Property OrderBroker() As String
        Get
            Return mOrderBroker
        End Get
        Set(ByVal value As String)
            mOrderBroker = value
            OnPropertyChanged("OrderBroker")
        End Set
    End Property

    Public Property News() As String
        Get
            Return mNews
        End Get
        Set(ByVal value As String)
            mNews = value
            OnPropertyChanged("News")
        End Set
    End Property

    ''' <summary>
    ''' Single, so NewsAge is the only fractional numeric value the class stores directly.
    ''' </summary>
    Public Property NewsAge() As Single
        Get
            Return mNewsAge
        End Get
        Set(ByVal value As Single)
            mNewsAge = value
            OnPropertyChanged("NewsAge")
        End Set
    End Property

    Public Property Description() As String
        Get
            Return mDescription
        End Get
        Set(ByVal value As String)
            mDescription = value
            OnPropertyChanged("Description")
        End Set
    End Property

    Public Property ExChange() As String
        Get
            Return mExChange
        End Get
        Set(ByVal value As String)
            mExChange = value
            OnPropertyChanged("ExChange")
        End Set
    End Property

    Public Property SubExChange() As String
        Get
            Return mSubExChange
        End Get
        Set(ByVal value As String)
            mSubExChange = value
            OnPropertyChanged("SubExChange")
        End Set
    End Property


    Public Property Currency() As String
        Get
            Return mCurrency
        End Get
        Set(ByVal value As String)
            mCurrency = value
            OnPropertyChanged("Currency")
        End Set
    End Property

    Public Property OrderAction() As String
        Get
            Return mOrderAction
        End Get
        Set(ByVal value As String)
            mOrderAction = value
            OnPropertyChanged("OrderAction")
        End Set
    End Property

    Public Property OrderType() As String
        Get
            Return mOrderType
        End Get
        Set(ByVal value As String)
            mOrderType = value
            OnPropertyChanged("OrderType")
        End Set
    End Property

    Public Property OrderPrice() As String
        Get
            Return mOrderPrice
        End Get
        Set(ByVal value As String)
            mOrderPrice = value
            OnPropertyChanged("OrderPrice")
        End Set
    End Property

    Public Property StopPrice() As String
        Get
            Return mStopPrice
        End Get
        Set(ByVal value As String)
            mStopPrice = value
            OnPropertyChanged("StopPrice")
        End Set
    End Property

    ''' <summary>
    ''' The getter discards whatever was last stored and recomputes the text from mQtyFilled and
    ''' mAvgFilledPrice. A value assigned to FilledInfo is therefore never read back; assigning it
    ''' only raises the "FilledInfo" notification. Changing QtyFilled or AvgFilledPrice raises only
    ''' their own names, so a view bound to FilledInfo refreshes only when the caller also sets
    ''' FilledInfo.
    ''' </summary>
    Public Property FilledInfo() As String
        '20220711 bug on duplicate info after clicking refresh button
        Get
            ' CSng parses the stored text and throws InvalidCastException on non-numeric text. For
            ' example, QtyFilled "100" with AvgFilledPrice "12.5" gives "100@$12.5". A filled
            ' quantity of "0", or any negative value, gives an empty string.
            If (CSng(mQtyFilled) > 0) Then
                ' AvgFilledPrice is inserted verbatim, so its formatting shows up unchanged in the
                ' result.
                mFilledInfo = mQtyFilled &
                    "@" & "$" & mAvgFilledPrice
            Else
                mFilledInfo = ""
            End If
            Return mFilledInfo
        End Get
        Set(ByVal value As String)
            mFilledInfo = value
            OnPropertyChanged("FilledInfo")
        End Set
    End Property

    Public Property QtyOrder() As String
        Get
            Return mQtyOrder
        End Get
        Set(ByVal value As String)
            mQtyOrder = value
            OnPropertyChanged("QtyOrder")
        End Set
    End Property

    ''' <summary>
    ''' FilledInfo depends on this value and on AvgFilledPrice, but only this property's own name is
    ''' announced here.
    ''' </summary>
    Public Property QtyFilled() As String
        Get
            Return mQtyFilled
        End Get
        Set(ByVal value As String)
            mQtyFilled = value
            OnPropertyChanged("QtyFilled")
        End Set
    End Property

    Public Property QtyRemain() As String
        Get
            Return mQtyRemain
        End Get
        Set(ByVal value As String)
            mQtyRemain = value
            OnPropertyChanged("QtyRemain")
        End Set
    End Property

    Public Property OrderSendTime() As String
        Get
            Return mOrderSendTime
        End Get
        Set(ByVal value As String)
            mOrderSendTime = value
            OnPropertyChanged("OrderSendTime")
        End Set
    End Property

    Public Property OrderActiveTime() As String
        Get
            Return mOrderActiveTime
        End Get
        Set(ByVal value As String)
            mOrderActiveTime = value
            OnPropertyChanged("OrderActiveTime")
        End Set
    End Property

    Public Property OrderExpireDate() As String
        Get
            Return mOrderExpireDate
        End Get
        Set(ByVal value As String)
            mOrderExpireDate = value
            OnPropertyChanged("OrderExpireDate")
        End Set
    End Property

    ''' <summary>
    ''' Used unparsed by FilledInfo. Only QtyFilled is converted to a number there.
    ''' </summary>
    Public Property AvgFilledPrice() As String
        Get
            Return mAvgFilledPrice
        End Get
        Set(ByVal value As String)
            mAvgFilledPrice = value
            OnPropertyChanged("AvgFilledPrice")
        End Set
    End Property

    Public Property Duration() As String
        Get
            Return mDuration
        End Get
        Set(ByVal value As String)
            mDuration = value
            OnPropertyChanged("Duration")
        End Set
    End Property

    ''' <summary>
    ''' Declared as String but backed by an Integer. Reading converts the number to text, so an
    ''' unset mode returns "0", and 3 returns "3".
    ''' </summary>
    Public Property OrderMode() As String
        Get
            Return mOrderMode
        End Get
        Set(ByVal value As String)
            ' Implicit conversion from String to Integer. For example, "2" stores 2, and "2.5"
            ' rounds to even and stores 2. Non-numeric text throws InvalidCastException before any
            ' notification is raised.
            mOrderMode = value
            OnPropertyChanged("OrderMode")
        End Set
    End Property

    Public Property OrderSubmitTime() As String
        Get
            Return mOrderSubmitTime
        End Get
        Set(ByVal value As String)
            mOrderSubmitTime = value
            OnPropertyChanged("OrderSubmitTime")
        End Set
    End Property

    Public Property LastUpdate() As String
        Get
            Return mLastUpdate
        End Get
        Set(ByVal value As String)
            mLastUpdate = value
            OnPropertyChanged("LastUpdate")
        End Set
    End Property

    Public Property OrderIdAtom() As String
        Get
            Return mOrderIdAtom
        End Get
        Set(ByVal value As String)
            mOrderIdAtom = value
            OnPropertyChanged("OrderIdAtom")
        End Set
    End Property

    Public Property OrderIdBroker() As String
        Get
            Return mOrderIdBroker
        End Get
        Set(ByVal value As String)
            mOrderIdBroker = value
            OnPropertyChanged("OrderIdBroker")
        End Set
    End Property

    Public Property OrderKeyEncoded() As String
        Get
            Return mOrderKeyEncoded
        End Get
        Set(ByVal value As String)
            mOrderKeyEncoded = value
            OnPropertyChanged("OrderKeyEncoded")
        End Set
    End Property

    Public Property OrderStatus() As String
        Get
            Return mOrderStatus
        End Get
        Set(ByVal value As String)
            mOrderStatus = value
            OnPropertyChanged("OrderStatus")
        End Set
    End Property

    ''' <summary>
    ''' The three Boolean flags default to False until they are assigned.
    ''' </summary>
    Public Property OrderBackGround() As Boolean
        Get
            Return mOrderBackGround
        End Get
        Set(ByVal value As Boolean)
            mOrderBackGround = value
            OnPropertyChanged("OrderBackGround")
        End Set
    End Property

    ''' <summary>
    ''' The property name is used exactly as spelled, and the notification string repeats it. Both
    ''' must stay identical for bindings to work.
    ''' </summary>
    Public Property OrderConditon() As Boolean
        Get
            Return mOrderConditon
        End Get
        Set(ByVal value As Boolean)
            mOrderConditon = value
            OnPropertyChanged("OrderConditon")
        End Set
    End Property

    Public Property AutoOrder() As Boolean
        Get
            Return mAutoOrder
        End Get
        Set(ByVal value As Boolean)
            mAutoOrder = value
            OnPropertyChanged("AutoOrder")
        End Set
    End Property

    ''' <summary>
    ''' These fields are declared after the properties but behave like the fields above. Both start
    ''' as Nothing.
    ''' </summary>
    Private mReason As String
    Private mBidAsk As String

    ''' <summary>
    ''' Follows the same store-then-notify pattern as the other backed properties, raising "Reason"
    ''' after the field is updated.
    ''' </summary>
    Public Property Reason() As String
        Get
            Return mReason
        End Get
        Set(ByVal value As String)
            mReason = value
            OnPropertyChanged("Reason")
        End Set
    End Property

End Class
