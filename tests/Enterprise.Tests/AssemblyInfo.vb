' The library's globals (goFC, vSQL ...) are shared, so the tests of this assembly run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
