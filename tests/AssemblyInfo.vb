' Message boxes, default forms and the shared state of the program allow one test at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True, MaxParallelThreads:=1)>
