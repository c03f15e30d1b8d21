' The database tests share one database and the in-memory article keeps shared lists.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
