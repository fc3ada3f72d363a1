' Holds one holding's account, symbol, security details, quantities, market figures, profit and
' loss values and trading flags as a serializable object that UI bindings can watch. Each public
' property except NeedDelete stores its value in a private field and then calls OnPropertyChanged
' with the property's name, which raises PropertyChanged so bound views refresh. The setters never
' parse, validate or derive values: quantities, prices and profit and loss figures go in and come
' out as the same strings. Callers therefore fill in every figure themselves, and they must
' convert the text before doing any arithmetic on it.
Imports System.ComponentModel
<Serializable()>
Public Class HoldingClass
    Implements INotifyPropertyChanged

    Private mAccountName As String
    Private mSymbol As String
    Private mNews As String
    ''' <summary>
    ''' NewsAge starts at 100 rather than 0, so a new holding reports 100 until a caller assigns a
    ''' value.
    ''' </summary>
    Private mNewsAge As Single = 100
    Private mDescription As String
    Private mCusip As String
    Private mExChange As String
    Private mStatus As String

    ''' <summary>
    ''' These market, quantity and value fields are plain text; a value such as "1,250.50" is
    ''' returned exactly as it was stored, with no formatting or conversion.
    ''' </summary>
    Private mMKTPrice As String
    Private mTotalQty As String
    Private mSettledQty As String
    Private mPendingQty As String
    Private mSafekeeping As String

    Private mMKTValue As String
    Private mAvgCost As String
    Private mBookValue As String

    Private mPLUnrealized As String
    Private mPL As String
    Private mPLPerShare As String
    Private mPLDaily As String
    Private mPctgOfPF As String
    Private mHalted As Boolean
    ''' <summary>
    ''' OpenTime and Reason start as empty strings, while the other string fields start as Nothing,
    ''' so only these two can be read as text before any assignment.
    ''' </summary>
    Private mOpenTime As String = ""
    Private mReason As String = ""
    Private mCanBuy As Boolean
    Private mCanSell As Boolean
    Private mNeedDelete As Boolean
    Private mSecType As String

    ''' <summary>
    ''' Listeners receive the sender and the name of the changed property; a binding uses that name
    ''' to decide which displayed value to re-read.
    ''' </summary>
    Public Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' The event is raised synchronously on whatever thread runs the setter, and no comparison with
    ''' the old value is made, so assigning the same value twice still notifies listeners twice.
    ''' </summary>
    Protected Sub OnPropertyChanged(Name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(Name))
    End Sub

    Public Property AccountName As String
        Set(value As String)
            mAccountName = value
            ' The literal passed here must match the property name exactly, or bindings on
            ' AccountName will not refresh; renaming the property means changing this string as
            ' well.
            OnPropertyChanged("AccountName")
        End Set
        Get
            Return mAccountName
        End Get
    End Property

    Public Property Symbol As String
        Set(value As String)
            mSymbol = value
            OnPropertyChanged("Symbol")
        End Set
        Get
            Return mSymbol
        End Get
    End Property
    Public Property SecType As String
        Set(value As String)
            mSecType = value
            OnPropertyChanged("SecType")
        End Set
        Get
            Return mSecType
        End Get
    End Property

    Public Property News As String
        Set(value As String)
            mNews = value
            OnPropertyChanged("News")
        End Set
        Get
            Return mNews
        End Get
    End Property

    ''' <summary>
    ''' NewsAge is a Single, unlike the text fields around it, so callers can compare it numerically
    ''' without converting it first.
    ''' </summary>
    Public Property NewsAge As Single
        Set(value As Single)
            mNewsAge = value
            OnPropertyChanged("NewsAge")
        End Set
        Get
            Return mNewsAge
        End Get
    End Property

    Public Property Description As String
        Set(value As String)
            mDescription = value
            OnPropertyChanged("Description")
        End Set
        Get
            Return mDescription
        End Get
    End Property

    Public Property CUSIP As String
        Set(value As String)
            mCusip = value
            OnPropertyChanged("CUSIP")
        End Set
        Get
            Return mCusip
        End Get
    End Property

    Public Property ExChange As String
        Set(value As String)
            mExChange = value
            OnPropertyChanged("ExChange")
        End Set
        Get
            Return mExChange
        End Get
    End Property
    Public Property Status As String
        Set(value As String)
            mStatus = value
            OnPropertyChanged("Status")
        End Set
        Get
            Return mStatus
        End Get
    End Property
    Public Property MKTPrice As String
        Set(value As String)
            mMKTPrice = value
            OnPropertyChanged("MKTPrice")
        End Set
        Get
            Return mMKTPrice
        End Get
    End Property
    Public Property TotalQty As String
        Set(value As String)
            mTotalQty = value
            OnPropertyChanged("TotalQty")
        End Set
        Get
            Return mTotalQty
        End Get
    End Property
    Public Property SettledQty As String
        Set(value As String)
            mSettledQty = value
            OnPropertyChanged("SettledQty")
        End Set
        Get
            Return mSettledQty
        End Get
    End Property
    Public Property PendingQty As String
        Set(value As String)
            mPendingQty = value
            ' NameOf produces "PendingQty" from the property itself, so this notification follows
            ' a rename automatically, unlike the literal strings used in the earlier setters.
            OnPropertyChanged(NameOf(PendingQty))
        End Set
        Get
            Return mPendingQty
        End Get
    End Property
    Public Property Safekeeping As String
        Set(value As String)
            mSafekeeping = value
            OnPropertyChanged(NameOf(Safekeeping))
        End Set
        Get
            Return mSafekeeping
        End Get
    End Property
    Public Property MKTValue As String
        Set(value As String)
            mMKTValue = value
            OnPropertyChanged(NameOf(MKTValue))
        End Set
        Get
            Return mMKTValue
        End Get
    End Property
    Public Property AvgCost As String
        Set(value As String)
            mAvgCost = value
            OnPropertyChanged(NameOf(AvgCost))
        End Set
        Get
            Return mAvgCost
        End Get
    End Property
    Public Property BookValue As String
        Set(value As String)
            mBookValue = value
            OnPropertyChanged(NameOf(BookValue))
        End Set
        Get
            Return mBookValue
        End Get
    End Property
    Public Property PLUnrealized As String
        Set(value As String)
            mPLUnrealized = value
            OnPropertyChanged(NameOf(PLUnrealized))
        End Set
        Get
            Return mPLUnrealized
        End Get
    End Property
    Public Property PL As String
        Set(value As String)
            mPL = value
            OnPropertyChanged(NameOf(PL))
        End Set
        Get
            Return mPL
        End Get
    End Property
    Public Property PLPerShare As String
        Set(value As String)
            mPLPerShare = value
            OnPropertyChanged(NameOf(PLPerShare))
        End Set
        Get
            Return mPLPerShare
        End Get
    End Property
    Public Property PLDaily As String
        Set(value As String)
            mPLDaily = value
            OnPropertyChanged(NameOf(PLDaily))
        End Set
        Get
            Return mPLDaily
        End Get
    End Property
    Public Property PctgOfPF As String
        Set(value As String)
            mPctgOfPF = value
            OnPropertyChanged(NameOf(PctgOfPF))
        End Set
        Get
            Return mPctgOfPF
        End Get
    End Property

    ''' <summary>
    ''' OpenTime is stored and returned unchanged; no time format is checked, so readers must handle
    ''' whatever text the caller supplied.
    ''' </summary>
    Public Property OpenTime As String
        Set(value As String)
            mOpenTime = value
            OnPropertyChanged(NameOf(OpenTime))
        End Set
        Get
            Return mOpenTime
        End Get

    End Property


    Public Property Reason As String

        Set(value As String)
            mReason = value
            OnPropertyChanged(NameOf(Reason))
        End Set
        Get
            Return mReason
        End Get
    End Property

    ''' <summary>
    ''' CanBuy, CanSell and Halted are independent flags; nothing in this class keeps them
    ''' consistent with each other, for example by clearing CanBuy when Halted is set.
    ''' </summary>
    Public Property CanBuy As Boolean
        Set(value As Boolean)
            mCanBuy = value
            OnPropertyChanged("CanBuy")
        End Set
        Get
            Return mCanBuy
        End Get
    End Property

    Public Property CanSell As Boolean

        Set(value As Boolean)
            mCanSell = value
            OnPropertyChanged("CanSell")
        End Set
        Get
            Return mCanSell
        End Get
    End Property

    Public Property Halted As Boolean
        Set(value As Boolean)
            mHalted = value
            OnPropertyChanged(NameOf(Halted))
        End Set
        Get
            Return mHalted
        End Get
    End Property

    ''' <summary>
    ''' NeedDelete is auto-implemented, so assigning it raises no PropertyChanged and bound views
    ''' are not told when it changes.
    ''' </summary>
    Public Property NeedDelete As Boolean

End Class
