' Defines two serializable data carriers for a panel view: BLPanelManagement holds inspection,
' sales and shop-value figures, and BLPanelAdvisoryDetail holds one article row with its total.
' Both only store and return values; nothing here computes, validates or loads them. Callers fill
' the properties, and DataContract serialization sends every property marked DataMember under its
' property name.
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports BralaVex

<DataContract()> _
Public Class BLPanelManagement
	Inherits BaseBusiness

	''' <summary>
	''' Most metrics come as a pair, a plain figure and an _Inspector figure, each with its own
	''' field, so setting one never changes the other. Every field starts at zero, so an object
	''' built in code and left unfilled reports zero for every metric.
	''' </summary>
	Private _totalInspection As Long = 0
	Private _averageInspection As Decimal = 0
	Private _toDayTotalInspection As Long = 0
	Private _totalInspection_Inspector As Long = 0
	Private _averageInspection_Inspector As Decimal = 0
	Private _toDayTotalInspection_Inspector As Long = 0

	Private _totalSales As Long = 0
	Private _averageSales As Decimal = 0
	Private _toDaySalesTotal As Long = 0
	Private _totalSales_Inspector As Long = 0
	Private _averageSales_Inspector As Decimal = 0
	Private _toDaySalesTotal_Inspector As Long = 0

	Private _shopValue As Decimal = 0
	Private _toDayShopValue As Decimal = 0
	Private _shopValue_Inspector As Decimal = 0
	Private _toDayShopValue_Inspector As Decimal = 0
	Private _workingDays As Integer = 0

	''' <summary>
	''' DataMember members without an Order are serialized in alphabetical order of their names, so
	''' renaming a property changes both its name on the wire and its position.
	''' </summary>
	<DataMember()> _
	Public Property TotalInspection() As Long
		Get
			Return _totalInspection
		End Get
		Set(ByVal value As Long)
			_totalInspection = value
		End Set
	End Property


	<DataMember()> _
   Public Property AverageInspection() As Decimal
		Get
			Return _averageInspection
		End Get
		Set(ByVal value As Decimal)
			_averageInspection = value
		End Set
	End Property


	<DataMember()> _
   Public Property ToDayTotalInspection() As Long
		Get
			Return _toDayTotalInspection
		End Get
		Set(ByVal value As Long)
			_toDayTotalInspection = value
		End Set
	End Property

	<DataMember()> _
   Public Property TotalInspection_Inspector() As Long
		Get
			Return _totalInspection_Inspector
		End Get
		Set(ByVal value As Long)
			_totalInspection_Inspector = value
		End Set
	End Property

	<DataMember()> _
  Public Property AverageInspection_Inspector() As Decimal
		Get
			Return _averageInspection_Inspector
		End Get
		Set(ByVal value As Decimal)
			_averageInspection_Inspector = value
		End Set
	End Property

	<DataMember()> _
   Public Property ToDayTotalInspection_Inspector() As Long
		Get
			Return _toDayTotalInspection_Inspector
		End Get
		Set(ByVal value As Long)
			_toDayTotalInspection_Inspector = value
		End Set
	End Property


	<DataMember()> _
 Public Property TotalSales() As Long
		Get
			Return _totalSales
		End Get
		Set(ByVal value As Long)
			_totalSales = value
		End Set
	End Property


	<DataMember()> _
Public Property AverageSales() As Decimal
		Get
			Return _averageSales
		End Get
		Set(ByVal value As Decimal)
			_averageSales = value
		End Set
	End Property


	<DataMember()> _
 Public Property ToDaySalesTotal() As Long
		Get
			Return _toDaySalesTotal
		End Get
		Set(ByVal value As Long)
			_toDaySalesTotal = value
		End Set
	End Property

	<DataMember()> _
  Public Property TotalSales_Inspector() As Long
		Get
			Return _totalSales_Inspector
		End Get
		Set(ByVal value As Long)
			_totalSales_Inspector = value
		End Set
	End Property

	<DataMember()> _
 Public Property AverageSales_Inspector() As Decimal
		Get
			Return _averageSales_Inspector
		End Get
		Set(ByVal value As Decimal)
			_averageSales_Inspector = value
		End Set
	End Property

	''' <summary>
	''' This property is exposed as Decimal but kept in a Long field. CLng rounds to the nearest
	''' whole number, with halves going to the even neighbour, so setting 2.5 stores 2 and 3.7
	''' stores 4, and the getter then returns 2 or 4. A value outside the Long range makes CLng
	''' throw an OverflowException.
	''' </summary>
	<DataMember()> _
 Public Property ToDaySalesTotal_Inspector() As Decimal
		Get
			Return _toDaySalesTotal_Inspector
		End Get
		Set(ByVal value As Decimal)
			_toDaySalesTotal_Inspector = CLng(value)
		End Set
	End Property


	<DataMember()> _
 Public Property ShopValue() As Decimal
		Get
			Return _shopValue
		End Get
		Set(ByVal value As Decimal)
			_shopValue = value
		End Set
	End Property


	<DataMember()> _
Public Property ToDayShopValue() As Decimal
		Get
			Return _toDayShopValue
		End Get
		Set(ByVal value As Decimal)
			_toDayShopValue = value
		End Set
	End Property

	<DataMember()> _
Public Property ShopValue_Inspector() As Decimal
		Get
			Return _shopValue_Inspector
		End Get
		Set(ByVal value As Decimal)
			_shopValue_Inspector = value
		End Set
	End Property


	<DataMember()> _
Public Property ToDayShopValue_Inspector() As Decimal
		Get
			Return _toDayShopValue_Inspector
		End Get
		Set(ByVal value As Decimal)
			_toDayShopValue_Inspector = value
		End Set
	End Property

	''' <summary>
	''' The field is an Integer but is only ever set through this Short setter, so CShort in the
	''' getter always gets a value in Short range and cannot overflow.
	''' </summary>
	<DataMember()> _
Public Property WorkingDays() As Short
		Get
			Return CShort(_workingDays)
		End Get
		Set(ByVal value As Short)
			_workingDays = value
		End Set
	End Property

End Class

''' <summary>
''' Carries one article entry for an advisory list: its id, its name and a decimal total, all
''' serialized as DataMember properties.
''' </summary>
<DataContract()> _
Public Class BLPanelAdvisoryDetail
	Inherits BaseBusiness
	Dim _articlesId As Long = 0
	<DataMember()> _
	Public Property ArticlesID() As Long
		Get
			Return _articlesId
		End Get
		Set(ByVal value As Long)
			_articlesId = value
		End Set
	End Property

	''' <summary>
	''' DataContractSerializer runs no field initializers when it deserializes, so if Articles is
	''' missing from the payload this field is Nothing rather than String.Empty.
	''' </summary>
	Dim _articles As String = String.Empty
	<DataMember()> _
	Public Property Articles() As String
		Get
			Return _articles
		End Get
		Set(ByVal value As String)
			_articles = value
		End Set
	End Property

	Dim _total As Decimal = 0
	<DataMember()> _
	Public Property Total() As Decimal
		Get
			Return _total
		End Get
		Set(ByVal value As Decimal)
			_total = value
		End Set
	End Property
End Class
