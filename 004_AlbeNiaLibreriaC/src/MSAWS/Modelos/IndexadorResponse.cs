/*
 * Task-style status flags plus the result text, all settable.
 */
namespace AlbeNia.LibreriaC.MSAWS.Modelos
{
    public class IndexadorResponse
    {
        public bool isCompleted { get; set; }
        public bool isCompletedSuccessfully { get; set; }
        public bool isFaulted { get; set;}
        public bool isCanceled { get; set; }
        public string result { get; set; }
    }
}
