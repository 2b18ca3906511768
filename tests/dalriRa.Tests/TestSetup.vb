' The program's windows and its shared state (securities, currencies, the socket) are one per
' process, and Mono's drawing is not safe from several threads: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
