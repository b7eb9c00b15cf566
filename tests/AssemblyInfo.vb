' The tiles share one UI thread's message queue, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
