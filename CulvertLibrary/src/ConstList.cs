namespace CulvertLibrary
{
    /// <summary>
    /// Fixed lists offered by the data form, 1-based (slot 0 unused), and the help topic of the
    /// window in use.
    /// </summary>
    public static class ConstList
    {
        /// <summary>
        /// Unit lengths in metres as the form offers them; "0" is one continuous unit.
        /// </summary>
        public static readonly string[] AvailUnitLengths_RCBC = { "", "1.2", "2.4", "0" };
        public static readonly string[] AvailUnitLengths_RCP = { "", "1.2", "2.4", "1.22", "2.44", "0" };
        public static readonly string[] PipeClass = { "", "2", "3", "4", "6", "8", "10" };

        public static int lngHelpTopic;
    }
}
