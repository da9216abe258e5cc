Imports BralaVex

Partial Public Class InspectionImportPRIVATE
    Inherits BaseBusiness

#Region "Private Functions"

    ''' <summary>
    ''' Finds an entity by its name and full address (address, door, floor, block, locality and
    ''' postal code), each compared trimmed and without case; an empty value matches an empty or
    ''' null column. Returns Nothing when no entity matches.
    ''' </summary>
    Protected Function GetEntityId(ByVal dc As BrareVio, ByVal name As String, ByVal address As String, ByVal doorNo As String, ByVal floor As String,
                                   ByVal block As String, ByVal location As String, ByVal postalCode As String) As Long?
        ' Each input is reduced the same way as the columns in the query: Nothing becomes an empty
        ' string, then it is trimmed and lowercased. For example, Nothing, "" and "  " all become
        ' "", and " Rua A " becomes "rua a".
        Dim lsName As String = If(name, String.Empty).Trim.ToLower
        Dim lsAddress As String = If(address, String.Empty).Trim.ToLower
        Dim lsDoorNo As String = If(doorNo, String.Empty).Trim.ToLower
        Dim lsFloor As String = If(floor, String.Empty).Trim.ToLower
        Dim lsBlock As String = If(block, String.Empty).Trim.ToLower
        Dim lsLocation As String = If(location, String.Empty).Trim.ToLower
        Dim lsPostalCode As String = If(postalCode, String.Empty).Trim.ToLower
        ' Selecting the ID as Long? makes FirstOrDefault return Nothing, not 0, when no row
        ' matches. No ordering is applied, so when several entities share the same name and
        ' address, this code does not fix which ID comes back.
        Return (From EN In dc.PI_Entities
                Where If(EN.Name, "").Trim.ToLower = lsName AndAlso If(EN.Address, "").Trim.ToLower = lsAddress AndAlso
                      If(EN.DoorNo, "").Trim.ToLower = lsDoorNo AndAlso If(EN.Floor, "").Trim.ToLower = lsFloor AndAlso
                      If(EN.Block, "").Trim.ToLower = lsBlock AndAlso If(EN.Location, "").Trim.ToLower = lsLocation AndAlso
                      If(EN.PostalCode, "").Trim.ToLower = lsPostalCode
                Select CType(EN.ID, Long?)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Finds an establishment by its name and full address, compared like GetEntityId; an asset
    ''' number or CUI given must match as well. Returns Nothing when none matches.
    ''' </summary>
    Protected Function GetEstablishmentId(ByVal dc As BrareVio, ByVal name As String, ByVal address As String, ByVal doorNo As String, ByVal floor As String,
                                          ByVal block As String, ByVal location As String, ByVal postalCode As String, ByVal assetNumber As String,
                                          ByVal cuiId As String) As BLEstablishment
        ' Inputs are normalized as in GetEntityId, with asset number and CUI added. Those two are
        ' used only as optional filters below.
        Dim lsName As String = If(name, String.Empty).Trim.ToLower
        Dim lsAddress As String = If(address, String.Empty).Trim.ToLower
        Dim lsDoorNo As String = If(doorNo, String.Empty).Trim.ToLower
        Dim lsFloor As String = If(floor, String.Empty).Trim.ToLower
        Dim lsBlock As String = If(block, String.Empty).Trim.ToLower
        Dim lsLocation As String = If(location, String.Empty).Trim.ToLower
        Dim lsPostalCode As String = If(postalCode, String.Empty).Trim.ToLower
        Dim lsAssetNumber As String = If(assetNumber, String.Empty).Trim.ToLower
        Dim lsCUIId As String = If(cuiId, String.Empty).Trim.ToLower
        ' The query is only built here. It runs at the FirstOrDefault call, so any Where clauses
        ' added below narrow it first.
        Dim establishments = From ES In dc.PI_Establishments
                             Where If(ES.NameofEstablishment, "").Trim.ToLower = lsName AndAlso If(ES.Addresses, "").Trim.ToLower = lsAddress AndAlso
                                   If(ES.DoorNo, "").Trim.ToLower = lsDoorNo AndAlso If(ES.Floor, "").Trim.ToLower = lsFloor AndAlso
                                   If(ES.Block, "").Trim.ToLower = lsBlock AndAlso If(ES.Location, "").Trim.ToLower = lsLocation AndAlso
                                   If(ES.PostalCode, "").Trim.ToLower = lsPostalCode
        ' An empty asset number adds no filter, so it matches any stored value. The address fields
        ' differ: there an empty input matches only an empty or null column.
        If lsAssetNumber <> String.Empty Then
            establishments = establishments.Where(Function(ES) If(ES.AssetNumber, "").Trim.ToLower = lsAssetNumber)
        End If
        ' CUI follows the same rule: when given it must match, and when empty it is ignored.
        If lsCUIId <> String.Empty Then
            establishments = establishments.Where(Function(ES) If(ES.CUIId, "").Trim.ToLower = lsCUIId)
        End If
        ' ID is a plain Long here, so no match gives 0 rather than Nothing.
        Dim establishmentId As Long = establishments.Select(Function(ES) ES.ID).FirstOrDefault()
        ' 0 stands for no match and is turned into Nothing for the caller.
        If establishmentId = 0 Then
            Return Nothing
        End If
        ' Only dbID is set on the returned object. Its other properties keep their defaults.
        Return New BLEstablishment With {.dbID = establishmentId}
    End Function

#End Region

End Class
