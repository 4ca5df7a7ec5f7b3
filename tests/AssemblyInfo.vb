' The forms share one display and the default instances of one thread: the tests run one by one.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
