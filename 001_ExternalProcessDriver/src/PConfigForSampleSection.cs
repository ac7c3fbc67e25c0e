/*
 * Carries line strings for a section request; LStrings converts to and from MockLineString, the
 * public field that is actually serialized.
 */
using System.Collections.Generic;
using System.Web.Script.Serialization;
using NetTopologySuite.Geometries;

namespace ExternalProcessDriver
{ 
    public class PConfigForSampleSection : PConfigWithFile
    {
        /// <summary>
        /// LinearString with MockCoordinate used for serialization
        /// </summary>
        [ScriptIgnore]
        public List<ILineString> LStrings
        {
            get => MockLineString.ToLineString();
            // Assigning null stores an empty list; reads return new LineString objects each time,
            // so editing them stores nothing.
            set => MockLineString = value?.ToListOfMockLineStrings() ?? new List<List<MockCoordinate>>();
        }

        public List<List<MockCoordinate>> MockLineString = new List<List<MockCoordinate>>();
    }
}
