' The forms share one UI thread's state (the link library's modules), so tests run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
