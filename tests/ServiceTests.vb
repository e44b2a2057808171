<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ServiceTests
End Class
