' The forms share one display and the program's shared values, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
