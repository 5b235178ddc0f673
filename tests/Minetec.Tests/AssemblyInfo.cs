// The tests share one database, the service registry and its files beside the binaries: they run one
// after the other.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]
