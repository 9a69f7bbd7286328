' The program's FUTUREApplication is one instance per process, so the tests run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
