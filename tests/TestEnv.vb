' The program's modules keep their state in shared fields, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
