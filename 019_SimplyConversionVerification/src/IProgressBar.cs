/*
 * Contract for a progress display bound to a ProgressTracker through SetTracker, with
 * TrackerUpdate methods that refresh each shown value.
 */
namespace Simply.Conversion.Verification
{
    interface IProgressBar
    {
        void SetTracker(ProgressTracker tracker);

        void Show();

        void CloseProgress();

        void TrackerUpdateProgressBars();
        void TrackerUpdateProgressName();
        void TrackerUpdateCurrentCount();
        void TrackerUpdateMaxCount();

        void Update();
    }
}
