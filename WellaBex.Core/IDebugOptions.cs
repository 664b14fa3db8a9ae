namespace WellaBex
{
    public interface IDebugOptions
    {
        string GetStringDebugOption(string optionName);
        int? GetIntDebugOption(string optionName);
        bool? GetBitDebugOption(string optionName);
    }
}
