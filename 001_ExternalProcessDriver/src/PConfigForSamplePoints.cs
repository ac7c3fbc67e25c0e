/*
 * Carries sample points, excluded points and line strings to the external process in a
 * serializable form. The properties typed with NetTopologySuite classes are marked ScriptIgnore
 * and only convert to and from the public MockCoordinate lists, which are what the JSON actually
 * holds. The filename comes from the base class.
 */
using System.Collections.Generic;
using System.Linq;
using System.Web.Script.Serialization;
using NetTopologySuite.Geometries;

namespace ExternalProcessDriver
{
    public class PConfigForSamplePoints : PConfigWithFile
    {
        /// <summary>
        /// Points serialized into <see cref="MockCoordinate"/> class
        /// </summary>
        [ScriptIgnore]
        public List<Coordinate> Points
        {
            // The getter builds a new list on every read, so adding to Points stores nothing;
            // assign a whole list instead.
            get => MockPoints.Select(x => x.ToCoordinate()).ToList();
            // Assigning null stores an empty list, so the serialized field is never null.
            set => MockPoints = value?.Select(x => x.ToMockCoordinate()).ToList() ?? new List<MockCoordinate>();
        }

        /// <summary>
        /// Points which will be excluded from the results
        /// </summary>
        [ScriptIgnore]
        public List<Coordinate> ExcludePoints
        {
            get => MockExcluded.Select(x => x.ToCoordinate()).ToList();
            set => MockExcluded = value?.Select(x => x.ToMockCoordinate()).ToList() ?? new List<MockCoordinate>();
        }

        /// <summary>
        /// LinearString with MockCoordinate used for serialization
        /// </summary>
        [ScriptIgnore]
        public List<ILineString> LStrings
        {
            get => _mockLineString.ToLineString();
            set => _mockLineString = value?.ToListOfMockLineStrings() ?? new List<List<MockCoordinate>>();
        }

        public List<MockCoordinate> MockPoints = new List<MockCoordinate>();
        public List<MockCoordinate> MockExcluded = new List<MockCoordinate>();
        /// <summary>
        /// Serialized under this exact field name, so renaming it changes the JSON the receiver
        /// reads.
        /// </summary>
        public List<List<MockCoordinate>> _mockLineString = new List<List<MockCoordinate>>();
    }
}
