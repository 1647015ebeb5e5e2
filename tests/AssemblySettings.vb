' The program keeps its state in shared members (GLOBAL) and the current folder: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
