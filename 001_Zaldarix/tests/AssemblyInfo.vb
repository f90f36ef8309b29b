' The tests share one database and one display: they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
