using System.Linq;
using WellaBex.DAL;
using Xunit;

namespace WellaBex.Tests
{
    public class CoreRulesTests
    {
        public class Person
        {
            public string Name { get; set; }
            public int? Age { get; set; }
        }

        private static readonly Person[] people =
        {
            new Person { Name = "Anna Berg", Age = 30 },
            new Person { Name = "Bert Anders", Age = null },
            new Person { Name = "Carl", Age = 50 }
        };

        [Fact]
        public void PredicateBuilderJoinsWithAnd()
        {
            var qb = new PredicateBuilder<Person>();
            qb.FieldContains("Name", "An");
            qb.For("Age", PredicateOperator.GreaterThan, 20);
            var f = qb.ToExpression(PredicateJoinMode.And).Compile();
            Assert.Equal(new[] { "Anna Berg" }, people.Where(f).Select(p => p.Name));
        }

        [Fact]
        public void PredicateBuilderJoinsWithOrAndSkipsNullValues()
        {
            var qb = new PredicateBuilder<Person>();
            qb.For("Name", PredicateOperator.StartsWith, "Bert");
            qb.For("Age", PredicateOperator.GreaterThanOrEqual, 50);
            var f = qb.ToExpression(PredicateJoinMode.Or).Compile();
            Assert.Equal(new[] { "Bert Anders", "Carl" }, people.Where(f).Select(p => p.Name));
        }

        [Fact]
        public void EmptyPredicateBuilderGivesNull()
        {
            Assert.Null(new PredicateBuilder<Person>().ToExpression(PredicateJoinMode.And));
        }

        [Fact]
        public void FieldTypeCategories()
        {
            Assert.True(DatabaseFieldTypes.Currency.IsNumeric());
            Assert.True(DatabaseFieldTypes.Date.IsDate());
            Assert.False(DatabaseFieldTypes.Text.IsNumeric());
            Assert.False(DatabaseFieldTypes.Numeric.IsDate());
        }

        [Fact]
        public void GetValidFileNameReplacesForbiddenCharacters()
        {
            Assert.Equal("Quote_ 12_3_.pdf", FileServices.GetValidFileName("Quote: 12/3?.pdf"));
            Assert.Equal("a-b-c", FileServices.GetValidFileName("a*b|c", '-'));
            Assert.Equal("name", FileServices.GetValidFileName("name. "));
        }

        [Fact]
        public void ReplaceFileUrlsPointsOnlyTheNamedFileAtTheNewTarget()
        {
            string html = "<img src=\"file:///C:/temp/logo%20a.png\"><img src='other.png'>";
            Assert.Equal("<img src=\"cid:1\"><img src='other.png'>", FileServices.ReplaceFileUrls(html, "logo a.png", "cid:1"));
        }

        [Fact]
        public void XmlRoundTripThroughWrapHolders()
        {
            string xml = WrapExtensions.ToXml(new[] { 1, 2 });
            Assert.Equal(new[] { 1, 2 }, WrapExtensions.DeserializeDataFromXml<int[]>(xml));
        }
    }
}
