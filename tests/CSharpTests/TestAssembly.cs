// The tests redirect Mono's registry and start forms and servers: they run one after another.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]
