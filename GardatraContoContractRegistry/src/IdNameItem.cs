namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>One entry of the module's fixed lookup lists (combo sources with ValueMember "Id", DisplayMember "Name").</summary>
    public class IdNameItem
    {
        public IdNameItem(int id, string name)
        {
            Id = id;
            Name = name;
        }

        public int Id { get; private set; }

        public string Name { get; private set; }

        public override string ToString()
        {
            return Name;
        }
    }
}
