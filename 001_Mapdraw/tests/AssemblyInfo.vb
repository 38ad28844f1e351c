' The program keeps its state in shared module fields and one set of forms, so tests run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
