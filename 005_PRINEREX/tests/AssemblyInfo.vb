'The program keeps its state in shared globals, as one program run does: the tests run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
