' Maps one row of the database view dbo.VW_InspectionReportList to a plain object that LINQ to SQL
' fills when a query over this type runs. Each property has a Column attribute whose Storage names
' its private backing field, so when rows are materialized the values go straight into the fields
' and the setters are skipped. The setters run only when other code assigns a value. They compare
' the new value with the stored one and assign only on a difference, and raise no change events.
' No member is marked as a primary key, so LINQ to SQL has no identity for these objects and the
' class serves for reading rows, not for submitting changes.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

''' <summary>
''' LINQ to SQL uses the schema-qualified name as given in the generated FROM clause, so it must
''' match the view's name in the database exactly.
''' </summary>
<Table(Name:="dbo.VW_InspectionReportList")> _
Public Class VW_InspectionReportList


    ''' <summary>
    ''' Nullable because the BigInt column can be NULL; such a row leaves this field as Nothing
    ''' rather than zero.
    ''' </summary>
    Private _ExecutionID As System.Nullable(Of Long)

    Private _AgendamentorId As System.Nullable(Of Integer)

    ''' <summary>
    ''' Every String field below holds Nothing when its column is NULL. The lengths in the Column
    ''' attributes are not checked anywhere in this class, so a longer string is accepted in memory.
    ''' </summary>
    Private _InspectionAddress As String

    Private _InspectionLocation As String

    Private _ObjectAddress As String

    Private _ObjectDoorNo As String

    Private _ObjectFloor As String

    Private _ObjectBlock As String

    Private _ObjectCounty As String

    Private _ObjectEMail As String

    Private _ObjectTelephone As String

    Private _Certificate_Number As String

    ''' <summary>
    ''' The field name is spelled as it stands, and the Storage string on its column must repeat
    ''' that spelling exactly, or LINQ to SQL cannot find the field to fill.
    ''' </summary>
    Private _ObejctPostalCode As String

    Private _RequestType As String

    ''' <summary>
    ''' The view supplies the schedule and inspection moments twice: as DateTime values here and
    ''' again as preformatted strings in the four fields that follow. Nothing in this class keeps
    ''' the two forms consistent.
    ''' </summary>
    Private _Schedule_DateTime As System.Nullable(Of Date)

    Private _Inspection_DateTime As System.Nullable(Of Date)

    Private _Schedule_Date As String

    Private _Schedule_Time As String

    Private _Inspection_Date As String

    Private _Inspection_Time As String

    Private _Instalation_Type As String

    Private _NameofEstablishment As String

    Private _Distributor_Name As String

    Private _District_Desc As String

    Private _Reference_Code As String

    Private _ObjectAssetNumber As String

    ''' <summary>
    ''' Not nullable, unlike the other numeric fields, because its column is declared NOT NULL.
    ''' Until it is assigned or filled from a row it holds the Decimal default of zero.
    ''' </summary>
    Private _InspectionPrice As Decimal

    Private _InvoiceClient_Name As String

    Private _ProductName As String

    Private _ChecklistName As String

    Private _Validity_Date As System.Nullable(Of Date)

    Private _StatusInformation As String

    Private _Inspector_Name As String

    Private _ObjectRegion_Name As String

    Private _InvoiceRegion As String

    Private _InvoiceAddress As String

    Private _InvoiceLocation As String

    Private _Supplier_No As String

    Private _Service_No As String

    Private _CUI_Id As String

    Private _Consumer_No As String

    Private _ProjectCreationDate As System.Nullable(Of Date)

    Private _Project_Code As String

    Private _ProjectObject_Code As String

    Private _Inspection_Code As String

    Private _Product_Id As System.Nullable(Of Integer)

    Private _ClientAddressId_DormeVelClientAddress As System.Nullable(Of Integer)

    Private _Status_Id As System.Nullable(Of Integer)

    Private _Result_DisplayText As String

    ''' <summary>
    ''' A single character from a Char(1) column. Nothing means the column was NULL, which is
    ''' distinct from a space or any other character.
    ''' </summary>
    Private _InspectionResult As System.Nullable(Of Char)

    Private _Project_StatusID As System.Nullable(Of Integer)

    Private _ProjectObject_StatusID As System.Nullable(Of Integer)

    Private _Schedule_StatusID As System.Nullable(Of Integer)

    ''' <summary>
    ''' LINQ to SQL needs a public parameterless constructor to create an instance for each row
    ''' before writing the column values into the fields.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Storage must name the private field exactly. Renaming either the field or the string breaks
    ''' the mapping without a compile error. BigInt corresponds to the 64-bit Long type.
    ''' </summary>
    <Column(Storage:="_ExecutionID", DbType:="BigInt")> _
    Public Property ExecutionID() As System.Nullable(Of Long)
        Get
            Return Me._ExecutionID
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            ' Nullable Equals treats two Nothing values as equal and Nothing versus any value as
            ' unequal. So setting Nothing over Nothing skips the assignment, and setting 5 over
            ' Nothing performs it.
            If (Me._ExecutionID.Equals(value) = False) Then
                Me._ExecutionID = value
            End If
        End Set
    End Property

    <Column(Storage:="_AgendamentorId", DbType:="Int")> _
    Public Property AgendamentorId() As System.Nullable(Of Integer)
        Get
            Return Me._AgendamentorId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Same guard as the other nullable setters: the field changes only when the HasValue
            ' state or the contained value differs.
            If (Me._AgendamentorId.Equals(value) = False) Then
                Me._AgendamentorId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' VarChar(136) is non-Unicode text of at most 136 characters. The setter itself does not
    ''' enforce that limit.
    ''' </summary>
    <Column(Storage:="_InspectionAddress", DbType:="VarChar(136)")> _
    Public Property InspectionAddress() As String
        Get
            Return Me._InspectionAddress
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals accepts Nothing on either side without throwing, and it
            ' compares ordinally and case-sensitively. So "abc" over "ABC" is treated as a change
            ' and assigned, while Nothing over Nothing is not.
            If (String.Equals(Me._InspectionAddress, value) = False) Then
                Me._InspectionAddress = value
            End If
        End Set
    End Property

    <Column(Storage:="_InspectionLocation", DbType:="VarChar(124)")> _
    Public Property InspectionLocation() As String
        Get
            Return Me._InspectionLocation
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._InspectionLocation, value) = False) Then
                Me._InspectionLocation = value
            End If
        End Set
    End Property

    <Column(Storage:="_ObjectAddress", DbType:="VarChar(100)")> _
    Public Property ObjectAddress() As String
        Get
            Return Me._ObjectAddress
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ObjectAddress, value) = False) Then
                Me._ObjectAddress = value
            End If
        End Set
    End Property

    <Column(Storage:="_ObjectDoorNo", DbType:="VarChar(10)")> _
    Public Property ObjectDoorNo() As String
        Get
            Return Me._ObjectDoorNo
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ObjectDoorNo, value) = False) Then
                Me._ObjectDoorNo = value
            End If
        End Set
    End Property

    <Column(Storage:="_ObjectFloor", DbType:="VarChar(10)")> _
    Public Property ObjectFloor() As String
        Get
            Return Me._ObjectFloor
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ObjectFloor, value) = False) Then
                Me._ObjectFloor = value
            End If
        End Set
    End Property

    <Column(Storage:="_ObjectBlock", DbType:="VarChar(10)")> _
    Public Property ObjectBlock() As String
        Get
            Return Me._ObjectBlock
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ObjectBlock, value) = False) Then
                Me._ObjectBlock = value
            End If
        End Set
    End Property

    <Column(Storage:="_ObjectCounty", DbType:="VarChar(50)")> _
    Public Property ObjectCounty() As String
        Get
            Return Me._ObjectCounty
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ObjectCounty, value) = False) Then
                Me._ObjectCounty = value
            End If
        End Set
    End Property

    <Column(Storage:="_ObjectEMail", DbType:="VarChar(50)")> _
    Public Property ObjectEMail() As String
        Get
            Return Me._ObjectEMail
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ObjectEMail, value) = False) Then
                Me._ObjectEMail = value
            End If
        End Set
    End Property

    <Column(Storage:="_ObjectTelephone", DbType:="VarChar(20)")> _
    Public Property ObjectTelephone() As String
        Get
            Return Me._ObjectTelephone
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ObjectTelephone, value) = False) Then
                Me._ObjectTelephone = value
            End If
        End Set
    End Property

    <Column(Storage:="_Certificate_Number", DbType:="VarChar(30)")> _
    Public Property Certificate_Number() As String
        Get
            Return Me._Certificate_Number
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Certificate_Number, value) = False) Then
                Me._Certificate_Number = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both the property and its Storage target keep the spelling ObejctPostalCode. Code elsewhere
    ''' must use this exact name to read the postal code.
    ''' </summary>
    <Column(Storage:="_ObejctPostalCode", DbType:="VarChar(20)")> _
    Public Property ObejctPostalCode() As String
        Get
            Return Me._ObejctPostalCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ObejctPostalCode, value) = False) Then
                Me._ObejctPostalCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' NVarChar holds Unicode text, unlike the VarChar columns around it. In .NET both arrive as
    ''' the same String type.
    ''' </summary>
    <Column(Storage:="_RequestType", DbType:="NVarChar(100)")> _
    Public Property RequestType() As String
        Get
            Return Me._RequestType
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._RequestType, value) = False) Then
                Me._RequestType = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Mapped to a nullable Date so that a NULL schedule in the view surfaces as Nothing instead of
    ''' the minimum Date value.
    ''' </summary>
    <Column(Storage:="_Schedule_DateTime", DbType:="DateTime")> _
    Public Property Schedule_DateTime() As System.Nullable(Of Date)
        Get
            Return Me._Schedule_DateTime
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._Schedule_DateTime.Equals(value) = False) Then
                Me._Schedule_DateTime = value
            End If
        End Set
    End Property

    <Column(Storage:="_Inspection_DateTime", DbType:="DateTime")> _
    Public Property Inspection_DateTime() As System.Nullable(Of Date)
        Get
            Return Me._Inspection_DateTime
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._Inspection_DateTime.Equals(value) = False) Then
                Me._Inspection_DateTime = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text form of the schedule date as the view produces it. Assigning Schedule_DateTime does not
    ''' update this string, and the reverse is also true.
    ''' </summary>
    <Column(Storage:="_Schedule_Date", DbType:="VarChar(30)")> _
    Public Property Schedule_Date() As String
        Get
            Return Me._Schedule_Date
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Schedule_Date, value) = False) Then
                Me._Schedule_Date = value
            End If
        End Set
    End Property

    <Column(Storage:="_Schedule_Time", DbType:="VarChar(30)")> _
    Public Property Schedule_Time() As String
        Get
            Return Me._Schedule_Time
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Schedule_Time, value) = False) Then
                Me._Schedule_Time = value
            End If
        End Set
    End Property

    <Column(Storage:="_Inspection_Date", DbType:="VarChar(30)")> _
    Public Property Inspection_Date() As String
        Get
            Return Me._Inspection_Date
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Inspection_Date, value) = False) Then
                Me._Inspection_Date = value
            End If
        End Set
    End Property

    <Column(Storage:="_Inspection_Time", DbType:="VarChar(30)")> _
    Public Property Inspection_Time() As String
        Get
            Return Me._Inspection_Time
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Inspection_Time, value) = False) Then
                Me._Inspection_Time = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' CanBeNull:=False tells LINQ to SQL the column never holds NULL, and it may use that when
    ''' translating queries. The String type can still hold Nothing, and this setter does not reject
    ''' it.
    ''' </summary>
    <Column(Storage:="_Instalation_Type", DbType:="VarChar(150) NOT NULL", CanBeNull:=False)> _
    Public Property Instalation_Type() As String
        Get
            Return Me._Instalation_Type
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Instalation_Type, value) = False) Then
                Me._Instalation_Type = value
            End If
        End Set
    End Property

    <Column(Storage:="_NameofEstablishment", DbType:="VarChar(100) NOT NULL", CanBeNull:=False)> _
    Public Property NameofEstablishment() As String
        Get
            Return Me._NameofEstablishment
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._NameofEstablishment, value) = False) Then
                Me._NameofEstablishment = value
            End If
        End Set
    End Property

    <Column(Storage:="_Distributor_Name", DbType:="VarChar(100) NOT NULL", CanBeNull:=False)> _
    Public Property Distributor_Name() As String
        Get
            Return Me._Distributor_Name
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Distributor_Name, value) = False) Then
                Me._Distributor_Name = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' NVarChar(200) allows Unicode text up to 200 characters. Unlike the neighbouring NOT NULL
    ''' name columns, it may be NULL, giving Nothing here.
    ''' </summary>
    <Column(Storage:="_District_Desc", DbType:="NVarChar(200)")> _
    Public Property District_Desc() As String
        Get
            Return Me._District_Desc
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._District_Desc, value) = False) Then
                Me._District_Desc = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Declared NOT NULL with CanBeNull:=False. Code reading this view can rely on a value from the
    ''' database, though an object built by hand may still have Nothing.
    ''' </summary>
    <Column(Storage:="_Reference_Code", DbType:="VarChar(30) NOT NULL", CanBeNull:=False)> _
    Public Property Reference_Code() As String
        Get
            Return Me._Reference_Code
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Reference_Code, value) = False) Then
                Me._Reference_Code = value
            End If
        End Set
    End Property

    <Column(Storage:="_ObjectAssetNumber", DbType:="VarChar(20)")> _
    Public Property ObjectAssetNumber() As String
        Get
            Return Me._ObjectAssetNumber
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ObjectAssetNumber, value) = False) Then
                Me._ObjectAssetNumber = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decimal(18,3) allows 18 digits in total with 3 after the point, so the largest value is
    ''' 999999999999999.999. No CanBeNull is given because a Decimal cannot hold Nothing.
    ''' </summary>
    <Column(Storage:="_InspectionPrice", DbType:="Decimal(18,3) NOT NULL")> _
    Public Property InspectionPrice() As Decimal
        Get
            Return Me._InspectionPrice
        End Get
        Set(ByVal value As Decimal)
            ' The = operator compares numeric value and ignores scale. Setting 1.500 when 1.5 is
            ' stored counts as equal, so the stored value keeps its original scale.
            If ((Me._InspectionPrice = value) = False) Then
                Me._InspectionPrice = value
            End If
        End Set
    End Property

    <Column(Storage:="_InvoiceClient_Name", DbType:="VarChar(100)")> _
    Public Property InvoiceClient_Name() As String
        Get
            Return Me._InvoiceClient_Name
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._InvoiceClient_Name, value) = False) Then
                Me._InvoiceClient_Name = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' NOT NULL like the other descriptive name columns. A row from the view always carries a
    ''' product name, even though the nullable Product_Id further down may be NULL.
    ''' </summary>
    <Column(Storage:="_ProductName", DbType:="VarChar(100) NOT NULL", CanBeNull:=False)> _
    Public Property ProductName() As String
        Get
            Return Me._ProductName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ProductName, value) = False) Then
                Me._ProductName = value
            End If
        End Set
    End Property

    <Column(Storage:="_ChecklistName", DbType:="VarChar(150) NOT NULL", CanBeNull:=False)> _
    Public Property ChecklistName() As String
        Get
            Return Me._ChecklistName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ChecklistName, value) = False) Then
                Me._ChecklistName = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The nullable Date holds NULL from the view as Nothing. Callers must check HasValue before
    ''' reading Value, or an InvalidOperationException follows.
    ''' </summary>
    <Column(Storage:="_Validity_Date", DbType:="DateTime")> _
    Public Property Validity_Date() As System.Nullable(Of Date)
        Get
            Return Me._Validity_Date
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._Validity_Date.Equals(value) = False) Then
                Me._Validity_Date = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Free text in Unicode, kept apart from the numeric Status_Id. No code here derives one from
    ''' the other.
    ''' </summary>
    <Column(Storage:="_StatusInformation", DbType:="NVarChar(150)")> _
    Public Property StatusInformation() As String
        Get
            Return Me._StatusInformation
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._StatusInformation, value) = False) Then
                Me._StatusInformation = value
            End If
        End Set
    End Property

    <Column(Storage:="_Inspector_Name", DbType:="VarChar(50)")> _
    Public Property Inspector_Name() As String
        Get
            Return Me._Inspector_Name
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Inspector_Name, value) = False) Then
                Me._Inspector_Name = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' NOT NULL with CanBeNull:=False, like InvoiceRegion below. Both region names are always
    ''' present in rows from the view, while the invoice address and location columns may be NULL.
    ''' </summary>
    <Column(Storage:="_ObjectRegion_Name", DbType:="VarChar(150) NOT NULL", CanBeNull:=False)> _
    Public Property ObjectRegion_Name() As String
        Get
            Return Me._ObjectRegion_Name
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ObjectRegion_Name, value) = False) Then
                Me._ObjectRegion_Name = value
            End If
        End Set
    End Property

    <Column(Storage:="_InvoiceRegion", DbType:="VarChar(150) NOT NULL", CanBeNull:=False)> _
    Public Property InvoiceRegion() As String
        Get
            Return Me._InvoiceRegion
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._InvoiceRegion, value) = False) Then
                Me._InvoiceRegion = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same length as InspectionAddress (136), and InvoiceLocation below matches InspectionLocation
    ''' (124).
    ''' </summary>
    <Column(Storage:="_InvoiceAddress", DbType:="VarChar(136)")> _
    Public Property InvoiceAddress() As String
        Get
            Return Me._InvoiceAddress
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._InvoiceAddress, value) = False) Then
                Me._InvoiceAddress = value
            End If
        End Set
    End Property

    <Column(Storage:="_InvoiceLocation", DbType:="VarChar(124)")> _
    Public Property InvoiceLocation() As String
        Get
            Return Me._InvoiceLocation
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._InvoiceLocation, value) = False) Then
                Me._InvoiceLocation = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This and the following short identifier columns are VarChar(20) and nullable. A missing
    ''' value arrives as Nothing, not as an empty string.
    ''' </summary>
    <Column(Storage:="_Supplier_No", DbType:="VarChar(20)")> _
    Public Property Supplier_No() As String
        Get
            Return Me._Supplier_No
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Supplier_No, value) = False) Then
                Me._Supplier_No = value
            End If
        End Set
    End Property

    <Column(Storage:="_Service_No", DbType:="VarChar(20)")> _
    Public Property Service_No() As String
        Get
            Return Me._Service_No
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Service_No, value) = False) Then
                Me._Service_No = value
            End If
        End Set
    End Property

    <Column(Storage:="_CUI_Id", DbType:="VarChar(20)")> _
    Public Property CUI_Id() As String
        Get
            Return Me._CUI_Id
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._CUI_Id, value) = False) Then
                Me._CUI_Id = value
            End If
        End Set
    End Property

    <Column(Storage:="_Consumer_No", DbType:="VarChar(20)")> _
    Public Property Consumer_No() As String
        Get
            Return Me._Consumer_No
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Consumer_No, value) = False) Then
                Me._Consumer_No = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable DateTime. It stays Nothing for rows where the view has no creation date.
    ''' </summary>
    <Column(Storage:="_ProjectCreationDate", DbType:="DateTime")> _
    Public Property ProjectCreationDate() As System.Nullable(Of Date)
        Get
            Return Me._ProjectCreationDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ProjectCreationDate.Equals(value) = False) Then
                Me._ProjectCreationDate = value
            End If
        End Set
    End Property

    <Column(Storage:="_Project_Code", DbType:="VarChar(20)")> _
    Public Property Project_Code() As String
        Get
            Return Me._Project_Code
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Project_Code, value) = False) Then
                Me._Project_Code = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike Project_Code and Inspection_Code, this code column is NOT NULL, so every row from the
    ''' view has one.
    ''' </summary>
    <Column(Storage:="_ProjectObject_Code", DbType:="VarChar(30) NOT NULL", CanBeNull:=False)> _
    Public Property ProjectObject_Code() As String
        Get
            Return Me._ProjectObject_Code
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ProjectObject_Code, value) = False) Then
                Me._ProjectObject_Code = value
            End If
        End Set
    End Property

    <Column(Storage:="_Inspection_Code", DbType:="VarChar(30)")> _
    Public Property Inspection_Code() As String
        Get
            Return Me._Inspection_Code
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Inspection_Code, value) = False) Then
                Me._Inspection_Code = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The nullable Int maps NULL to Nothing, so a value of zero is a real identifier and not a
    ''' placeholder for a missing one.
    ''' </summary>
    <Column(Storage:="_Product_Id", DbType:="Int")> _
    Public Property Product_Id() As System.Nullable(Of Integer)
        Get
            Return Me._Product_Id
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._Product_Id.Equals(value) = False) Then
                Me._Product_Id = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable Int column. The long property name must stay identical to its Storage field name
    ''' apart from the leading underscore, because the attribute string repeats it.
    ''' </summary>
    <Column(Storage:="_ClientAddressId_DormeVelClientAddress", DbType:="Int")> _
    Public Property ClientAddressId_DormeVelClientAddress() As System.Nullable(Of Integer)
        Get
            Return Me._ClientAddressId_DormeVelClientAddress
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._ClientAddressId_DormeVelClientAddress.Equals(value) = False) Then
                Me._ClientAddressId_DormeVelClientAddress = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable status identifier. StatusInformation carries the text separately, and this class
    ''' does not link the two.
    ''' </summary>
    <Column(Storage:="_Status_Id", DbType:="Int")> _
    Public Property Status_Id() As System.Nullable(Of Integer)
        Get
            Return Me._Status_Id
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._Status_Id.Equals(value) = False) Then
                Me._Status_Id = value
            End If
        End Set
    End Property

    <Column(Storage:="_Result_DisplayText", DbType:="NVarChar(200)")> _
    Public Property Result_DisplayText() As String
        Get
            Return Me._Result_DisplayText
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Result_DisplayText, value) = False) Then
                Me._Result_DisplayText = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Char(1) maps to a nullable Char. A NULL column becomes Nothing, and any one character
    ''' becomes a value.
    ''' </summary>
    <Column(Storage:="_InspectionResult", DbType:="Char(1)")> _
    Public Property InspectionResult() As System.Nullable(Of Char)
        Get
            Return Me._InspectionResult
        End Get
        Set(ByVal value As System.Nullable(Of Char))
            ' Nullable Char equality compares the characters exactly, so "A" over "a" counts as a
            ' change and is assigned.
            If (Me._InspectionResult.Equals(value) = False) Then
                Me._InspectionResult = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This and the two properties after it hold separate nullable status identifiers for the
    ''' project, the project object and the schedule. None of them is derived from Status_Id or from
    ''' each other in this class.
    ''' </summary>
    <Column(Storage:="_Project_StatusID", DbType:="Int")> _
    Public Property Project_StatusID() As System.Nullable(Of Integer)
        Get
            Return Me._Project_StatusID
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._Project_StatusID.Equals(value) = False) Then
                Me._Project_StatusID = value
            End If
        End Set
    End Property

    <Column(Storage:="_ProjectObject_StatusID", DbType:="Int")> _
    Public Property ProjectObject_StatusID() As System.Nullable(Of Integer)
        Get
            Return Me._ProjectObject_StatusID
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._ProjectObject_StatusID.Equals(value) = False) Then
                Me._ProjectObject_StatusID = value
            End If
        End Set
    End Property

    <Column(Storage:="_Schedule_StatusID", DbType:="Int")> _
    Public Property Schedule_StatusID() As System.Nullable(Of Integer)
        Get
            Return Me._Schedule_StatusID
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' The last setter follows the same compare-then-assign pattern as every other
            ' property. It raises no notification, so nothing outside learns of the change.
            If (Me._Schedule_StatusID.Equals(value) = False) Then
                Me._Schedule_StatusID = value
            End If
        End Set
    End Property

End Class
