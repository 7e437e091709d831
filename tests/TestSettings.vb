' The program keeps its state in shared fields and default form instances, so the tests run one
' at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
