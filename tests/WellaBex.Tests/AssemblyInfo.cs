using Xunit;

// The service map and the log are process-wide; tests touching them must not run side by side.
[assembly: CollectionBehavior(DisableTestParallelization = true)]
