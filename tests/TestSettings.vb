Imports Xunit

' The program keeps its connection and login in shared module fields (DB_Sql_Cons, LoginUserFlag ...),
' as one running program does, so the test classes run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
