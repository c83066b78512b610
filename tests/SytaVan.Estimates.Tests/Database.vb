<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>One stand-in for the whole assembly; each test works on estimate numbers of its own.</summary>
<CollectionDefinition("大手門")>
Public Class DatabaseCollection
    Implements ICollectionFixture(Of StandIn)
End Class
