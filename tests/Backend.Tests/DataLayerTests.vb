Imports BralaVex
Imports Xunit

''' <summary>
''' The data layer (BralaVex): the LINQ to SQL model and the row numbering helper, no database.
''' </summary>
Public Class DataLayerTests

    <Fact>
    Public Sub Mapping_EveryAssociationHasItsOtherEndAndItsKeysResolve()
        ' Building the model throws on a key that names no member; an association whose name has
        ' no twin on the other type (as SHLOK_UI against WELMERIA_UI was) has no OtherMember.
        Dim unpaired As New List(Of String)
        Dim tableCount As Integer = 0
        For Each table In New BrareVio("Data Source=none").Mapping.GetTables()
            tableCount += 1
            For Each association In table.RowType.Associations
                If association.OtherMember Is Nothing OrElse association.ThisKey.Count = 0 OrElse association.ThisKey.Count <> association.OtherKey.Count Then
                    unpaired.Add(table.RowType.Name & "." & association.ThisMember.Name)
                End If
            Next
        Next

        Assert.Equal(300, tableCount)
        Assert.Empty(unpaired)
    End Sub

    <Fact>
    Public Sub GetRowNumber_GivesEachRowOfAQueryTheNextNumber()
        ' As DLZona does: the current maximum 7 plus one seeds the counter.
        Dim n As Integer = 8
        Dim keys = (From name In {"a", "b", "c"} Select DLServiceConfig.GetRowNumber(n)).ToList()

        Assert.Equal({8, 9, 10}, keys)
        Assert.Equal(11, n)
    End Sub

End Class

''' <summary>
''' One read/write path of the data layer that the business layer uses, on the SQL Server stand-in
''' (DatabaseFixture); BrareVio takes the connection string "BralaVex.My.MySettings.ConnectionString"
''' of the test config.
''' </summary>
<Collection("Database")>
Public Class DataLayerDatabaseTests

    Public Sub New(ByVal database As DatabaseFixture)
    End Sub

    <Fact>
    Public Sub ObjectBrand_SavedTwiceUnderOneDescription_UpdatesTheSameRowAndKeepsItsCreator()
        ' BLObjectBrand.SaveBrand: insert when the description is new, else update the row found
        ' by description.
        Dim data As New DLObjectBrand()
        Dim description As String = "brand " & Guid.NewGuid().ToString("N").Substring(0, 12)
        Assert.Equal(0, data.CheckDuplicationForBrand(description))

        Dim id As Long = data.InsertBrand(New PI_ObjectBrand With {.Description = description, .Code = "B1", .CreatedUserId = 7, .CreatedDate = New Date(2024, 1, 2)})
        Dim updatedId As Long = data.UpdateBrand(New PI_ObjectBrand With {.Description = description, .Code = "B2", .ModifiedUserId = 9, .ModifiedDate = New Date(2024, 3, 4)})

        Dim stored As PI_ObjectBrand = data.GetBrandValuesForInternalTables(CInt(id))
        Assert.True(id > 0)
        Assert.Equal(id, updatedId)
        Assert.Equal(1, data.CheckDuplicationForBrand(description))
        Assert.Equal("B2", stored.Code)
        Assert.Equal(New Integer?(7), stored.CreatedUserId)
        Assert.Equal(New Date?(New Date(2024, 1, 2)), stored.CreatedDate)
        Assert.Equal(New Integer?(9), stored.ModifiedUserId)
        DLObjectAttributes.DeleteBrand(id)
    End Sub

End Class
