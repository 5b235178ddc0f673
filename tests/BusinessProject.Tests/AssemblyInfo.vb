' The tests share one database and the program's files beside the binaries: they run one after the other.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
