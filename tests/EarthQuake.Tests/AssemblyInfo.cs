// The tests share one loopback feed, so they run one at a time.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]
