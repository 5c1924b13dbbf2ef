' Holds currency cross-rate, forward-rate, conversion, unit-of-account and currency-list results
' as plain data objects that XmlSerializer reads from and writes to XML in the namespace named on
' each class. Every class inherits Common and exposes each value as a public read/write property
' over a private field, which is what XmlSerializer uses to map elements by property name. Table
' results nest in two levels: CrossRateTable holds CrossRateTableLine rows, and each row pairs one
' From currency with an array of ExchangeRate cells; CrossRateTableWithBidAsk does the same with
' CrossRate cells. No class validates, converts or computes a value, so each object holds exactly
' what was set or deserialized, and nothing keeps related fields consistent.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.xignite.www
	
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Partial Public Class HistoricalCrossRate
        Inherits Common
		
        ''' <summary>
        ''' Symbol is kept as an uninterpreted string and stays Nothing when the element is absent
        ''' from the XML.
        ''' </summary>
        Private symbolField As String
		
        ''' <summary>
        ''' Type holds a QuoteTypes value; when no element is present it keeps that type's default
        ''' value rather than raising an error.
        ''' </summary>
        Private typeField As QuoteTypes
		
        ''' <summary>
        ''' From and To identify the two sides of the pair; nothing here checks that either is set
        ''' or that they differ.
        ''' </summary>
        Private fromField As Currency
		
        Private toField As Currency
		
        ''' <summary>
        ''' Date is a String, not a DateTime, so it is never parsed: its format is whatever the XML
        ''' carried, and sorting or comparing records by this property compares text unless the
        ''' caller parses it first.
        ''' </summary>
        Private dateField As String
		
        ''' <summary>
        ''' First, Last, High and Low are Doubles, so a missing element leaves 0.0, which looks the
        ''' same as a real zero; for example, a reply without High gives High = 0 even when Low is
        ''' 1.25. No order such as Low &lt;= High is enforced.
        ''' </summary>
        Private firstField As Double
		
        Private lastField As Double
		
        Private highField As Double
		
        Private lowField As Double
		
        ''' <summary>
        ''' Text is carried as an uninterpreted string alongside the numeric fields.
        ''' </summary>
        Private textField As String
		
        '''<remarks/>
        Public Property Symbol() As String
            Get
                ' Each getter in this file returns the stored field as is; no getter computes,
                ' caches or formats anything.
                Return Me.symbolField
            End Get
            Set
                ' Each setter in this file stores the incoming value without checks, so Nothing,
                ' an empty string or any number is accepted.
                Me.symbolField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Type() As QuoteTypes
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property From() As Currency
            Get
                Return Me.fromField
            End Get
            Set
                Me.fromField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property [To]() As Currency
            Get
                Return Me.toField
            End Get
            Set
                Me.toField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property [Date]() As String
            Get
                Return Me.dateField
            End Get
            Set
                Me.dateField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property First() As Double
            Get
                Return Me.firstField
            End Get
            Set
                Me.firstField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Last() As Double
            Get
                Return Me.lastField
            End Get
            Set
                Me.lastField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property High() As Double
            Get
                Return Me.highField
            End Get
            Set
                Me.highField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Low() As Double
            Get
                Return Me.lowField
            End Get
            Set
                Me.lowField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Text() As String
            Get
                Return Me.textField
            End Get
            Set
                Me.textField = value
            End Set
        End Property
    End Class
	
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Partial Public Class HTMLCrossRateTable
        Inherits Common
		
        ''' <summary>
        ''' HTML holds markup as one string; XmlSerializer escapes characters such as &lt; and &amp;
        ''' when writing element text and unescapes them on reading, so the property itself always
        ''' holds the raw markup.
        ''' </summary>
        Private hTMLField As String
		
        '''<remarks/>
        Public Property HTML() As String
            Get
                Return Me.hTMLField
            End Get
            Set
                Me.hTMLField = value
            End Set
        End Property
    End Class
	
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Partial Public Class Report
        Inherits Common
		
        ''' <summary>
        ''' This To is a plain String, unlike the Currency-typed To properties of the rate classes,
        ''' so the two cannot be assigned to each other directly.
        ''' </summary>
        Private toField As String
		
        ''' <summary>
        ''' Lines is Nothing when the element is missing and a zero-length array when the wrapper
        ''' element is present but empty, so loops over it must handle both cases.
        ''' </summary>
        Private linesField() As Line
		
        '''<remarks/>
        Public Property [To]() As String
            Get
                Return Me.toField
            End Get
            Set
                Me.toField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Lines() As Line()
            Get
                Return Me.linesField
            End Get
            Set
                ' The setter keeps the caller's array reference rather than a copy, so later
                ' changes to that array's items show through Lines.
                Me.linesField = value
            End Set
        End Property
    End Class
	
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Partial Public Class CrossRateTableLineWithBidAsk
        Inherits Common
		
        ''' <summary>
        ''' From names the row's currency, but each CrossRate in ExchangeRates carries its own From
        ''' and To as well, so the row value and the cell values can disagree; nothing here
        ''' reconciles them.
        ''' </summary>
        Private fromField As Currency
		
        ''' <summary>
        ''' Items keep the order of their elements in the XML; by default XmlSerializer writes them
        ''' inside an ExchangeRates wrapper element with one child per item.
        ''' </summary>
        Private exchangeRatesField() As CrossRate
		
        '''<remarks/>
        Public Property From() As Currency
            Get
                Return Me.fromField
            End Get
            Set
                Me.fromField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property ExchangeRates() As CrossRate()
            Get
                Return Me.exchangeRatesField
            End Get
            Set
                Me.exchangeRatesField = value
            End Set
        End Property
    End Class
	
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Partial Public Class CrossRate
        Inherits Common
		
        ''' <summary>
        ''' CrossRate repeats the pair, date and time on every cell, so a cell still describes its
        ''' pair when taken out of its row.
        ''' </summary>
        Private symbolField As String
		
        Private typeField As QuoteTypes
		
        Private fromField As Currency
		
        Private toField As Currency
		
        ''' <summary>
        ''' Date and Time are separate strings; they are never combined or parsed here, so building
        ''' a point in time is left to the caller.
        ''' </summary>
        Private dateField As String
		
        Private timeField As String
		
        ''' <summary>
        ''' Rate, Bid and Ask are independent Doubles and nothing derives one from another; with Bid
        ''' 1.10 and Ask 1.12, Rate stays at whatever was received, for example 1.11, and does not
        ''' change if Bid is later set to 1.09.
        ''' </summary>
        Private rateField As Double
		
        Private bidField As Double
		
        ''' <summary>
        ''' BidTime and AskTime are strings kept apart from Date and Time, so each side of the quote
        ''' can carry its own timestamp; nothing compares or orders them.
        ''' </summary>
        Private bidTimeField As String
		
        Private askField As Double
		
        Private askTimeField As String
		
        ''' <summary>
        ''' Text is passed through unchanged, like the other string members.
        ''' </summary>
        Private textField As String
		
        '''<remarks/>
        Public Property Symbol() As String
            Get
                Return Me.symbolField
            End Get
            Set
                Me.symbolField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Type() As QuoteTypes
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property From() As Currency
            Get
                Return Me.fromField
            End Get
            Set
                Me.fromField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property [To]() As Currency
            Get
                Return Me.toField
            End Get
            Set
                Me.toField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property [Date]() As String
            Get
                Return Me.dateField
            End Get
            Set
                Me.dateField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Time() As String
            Get
                Return Me.timeField
            End Get
            Set
                Me.timeField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Rate() As Double
            Get
                Return Me.rateField
            End Get
            Set
                Me.rateField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Bid() As Double
            Get
                Return Me.bidField
            End Get
            Set
                Me.bidField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property BidTime() As String
            Get
                Return Me.bidTimeField
            End Get
            Set
                Me.bidTimeField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Ask() As Double
            Get
                Return Me.askField
            End Get
            Set
                Me.askField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property AskTime() As String
            Get
                Return Me.askTimeField
            End Get
            Set
                Me.askTimeField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Text() As String
            Get
                Return Me.textField
            End Get
            Set
                Me.textField = value
            End Set
        End Property
    End Class
	
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Partial Public Class CrossRateTableWithBidAsk
        Inherits Common
		
        ''' <summary>
        ''' Each entry is one row whose ExchangeRates holds that row's cells; a 3-by-3 table arrives
        ''' as 3 lines of 3 cells each, but nothing forces every row to have the same number of
        ''' cells or the same To order.
        ''' </summary>
        Private linesField() As CrossRateTableLineWithBidAsk
		
        '''<remarks/>
        Public Property Lines() As CrossRateTableLineWithBidAsk()
            Get
                Return Me.linesField
            End Get
            Set
                ' Replacing Lines swaps the whole row array at once; rows are not merged with the
                ' previous ones.
                Me.linesField = value
            End Set
        End Property
    End Class
	
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Partial Public Class ForwardRate
        Inherits Common
		
        ''' <summary>
        ''' ForwardRate has no Type or Rate member, only Bid and Ask with their own times plus a
        ''' Forwards array.
        ''' </summary>
        Private symbolField As String
		
        Private fromField As Currency
		
        Private toField As Currency
		
        Private dateField As String
		
        Private timeField As String
		
        ''' <summary>
        ''' Bid and Ask default to 0.0 when their elements are missing, the same as a real zero.
        ''' </summary>
        Private bidField As Double
		
        Private bidTimeField As String
		
        Private askField As Double
		
        Private askTimeField As String
		
        ''' <summary>
        ''' Factor is an Integer that stays 0 when the element is absent; no value in this class is
        ''' multiplied or divided by it.
        ''' </summary>
        Private factorField As Integer
		
        ''' <summary>
        ''' Forwards follows the same array rules as the other arrays here: Nothing when missing,
        ''' zero-length when empty, and the setter keeps the caller's reference.
        ''' </summary>
        Private forwardsField() As Forward
		
        '''<remarks/>
        Public Property Symbol() As String
            Get
                Return Me.symbolField
            End Get
            Set
                Me.symbolField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property From() As Currency
            Get
                Return Me.fromField
            End Get
            Set
                Me.fromField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property [To]() As Currency
            Get
                Return Me.toField
            End Get
            Set
                Me.toField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property [Date]() As String
            Get
                Return Me.dateField
            End Get
            Set
                Me.dateField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Time() As String
            Get
                Return Me.timeField
            End Get
            Set
                Me.timeField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Bid() As Double
            Get
                Return Me.bidField
            End Get
            Set
                Me.bidField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property BidTime() As String
            Get
                Return Me.bidTimeField
            End Get
            Set
                Me.bidTimeField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Ask() As Double
            Get
                Return Me.askField
            End Get
            Set
                Me.askField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property AskTime() As String
            Get
                Return Me.askTimeField
            End Get
            Set
                Me.askTimeField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Factor() As Integer
            Get
                Return Me.factorField
            End Get
            Set
                Me.factorField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Forwards() As Forward()
            Get
                Return Me.forwardsField
            End Get
            Set
                Me.forwardsField = value
            End Set
        End Property
    End Class
	
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Partial Public Class ExchangeConversion
        Inherits Common
		
        ''' <summary>
        ''' From and To describe the direction of the conversion as received; nothing checks that
        ''' they match the rate used.
        ''' </summary>
        Private fromField As Currency
		
        Private toField As Currency
		
        Private dateField As String
		
        Private timeField As String
		
        ''' <summary>
        ''' Amount, ExchangeRate and Result are stored independently and Result is never recomputed:
        ''' after receiving Amount 100, ExchangeRate 1.5 and Result 150, setting Amount to 200
        ''' leaves Result at 150.
        ''' </summary>
        Private amountField As Double
		
        Private exchangeRateField As Double
		
        ''' <summary>
        ''' Result keeps the full Double sent in the XML; no rounding to a currency's decimal places
        ''' happens here.
        ''' </summary>
        Private resultField As Double
		
        '''<remarks/>
        Public Property From() As Currency
            Get
                Return Me.fromField
            End Get
            Set
                Me.fromField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property [To]() As Currency
            Get
                Return Me.toField
            End Get
            Set
                Me.toField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property [Date]() As String
            Get
                Return Me.dateField
            End Get
            Set
                Me.dateField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Time() As String
            Get
                Return Me.timeField
            End Get
            Set
                Me.timeField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Amount() As Double
            Get
                Return Me.amountField
            End Get
            Set
                Me.amountField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property ExchangeRate() As Double
            Get
                Return Me.exchangeRateField
            End Get
            Set
                Me.exchangeRateField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Result() As Double
            Get
                Return Me.resultField
            End Get
            Set
                Me.resultField = value
            End Set
        End Property
    End Class
	
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Partial Public Class UnitOfAccount
        Inherits Common
		
        ''' <summary>
        ''' This Currency member is a String code, unlike the Currency-typed From and To in the
        ''' other classes, so matching it against them needs a conversion done elsewhere.
        ''' </summary>
        Private currencyField As String
		
        Private dateField As String
		
        ''' <summary>
        ''' Rate stays 0.0 when the element is missing; no range or sign is checked.
        ''' </summary>
        Private rateField As Double
		
        '''<remarks/>
        Public Property Currency() As String
            Get
                Return Me.currencyField
            End Get
            Set
                Me.currencyField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property [Date]() As String
            Get
                Return Me.dateField
            End Get
            Set
                Me.dateField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Rate() As Double
            Get
                Return Me.rateField
            End Get
            Set
                Me.rateField = value
            End Set
        End Property
    End Class
	
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Partial Public Class CurrencyList
        Inherits Common
		
        ''' <summary>
        ''' Currencies keeps the element order of the XML and may be Nothing or empty; nothing here
        ''' removes duplicates or sorts the items.
        ''' </summary>
        Private currenciesField() As CurrencyItem
		
        '''<remarks/>
        Public Property Currencies() As CurrencyItem()
            Get
                Return Me.currenciesField
            End Get
            Set
                Me.currenciesField = value
            End Set
        End Property
    End Class
	
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Partial Public Class ExchangeRate
        Inherits Common
		
        ''' <summary>
        ''' ExchangeRate has a To but no From; its source currency comes only from the From of the
        ''' CrossRateTableLine that holds it, so a cell taken out of its row no longer says which
        ''' currency it converts from.
        ''' </summary>
        Private toField As Currency
		
        Private dateField As String
		
        Private timeField As String
		
        ''' <summary>
        ''' Rate is a single Double with no bid or ask; a missing element leaves 0.0.
        ''' </summary>
        Private rateField As Double
		
        ''' <summary>
        ''' Text is kept unchanged next to Rate.
        ''' </summary>
        Private textField As String
		
        '''<remarks/>
        Public Property [To]() As Currency
            Get
                Return Me.toField
            End Get
            Set
                Me.toField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property [Date]() As String
            Get
                Return Me.dateField
            End Get
            Set
                Me.dateField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Time() As String
            Get
                Return Me.timeField
            End Get
            Set
                Me.timeField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Rate() As Double
            Get
                Return Me.rateField
            End Get
            Set
                Me.rateField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property Text() As String
            Get
                Return Me.textField
            End Get
            Set
                Me.textField = value
            End Set
        End Property
    End Class
	
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Partial Public Class CrossRateTableLine
        Inherits Common
		
        ''' <summary>
        ''' This From applies to every ExchangeRate in the same row's ExchangeRates.
        ''' </summary>
        Private fromField As Currency
		
        ''' <summary>
        ''' Cells keep their XML order; finding a particular target currency means scanning for the
        ''' cell whose To matches, as no index or lookup by currency is kept.
        ''' </summary>
        Private exchangeRatesField() As ExchangeRate
		
        '''<remarks/>
        Public Property From() As Currency
            Get
                Return Me.fromField
            End Get
            Set
                Me.fromField = value
            End Set
        End Property
		
        '''<remarks/>
        Public Property ExchangeRates() As ExchangeRate()
            Get
                Return Me.exchangeRatesField
            End Get
            Set
                Me.exchangeRatesField = value
            End Set
        End Property
    End Class
	
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Partial Public Class CrossRateTable
        Inherits Common
		
        ''' <summary>
        ''' To read one rate, find the line whose From matches the source currency, then the cell in
        ''' its ExchangeRates whose To matches the target; both steps are linear searches, and a
        ''' missing row or cell simply gives no match.
        ''' </summary>
        Private linesField() As CrossRateTableLine
		
        '''<remarks/>
        Public Property Lines() As CrossRateTableLine()
            Get
                Return Me.linesField
            End Get
            Set
                ' As with the other array setters, the new array replaces the old one by
                ' reference, with no copy or check of its contents.
                Me.linesField = value
            End Set
        End Property
    End Class
	
End Namespace
