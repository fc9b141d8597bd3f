/*
 * Holds a display name and the array of models grouped under it, and returns that name from
 * ToString.
 */
namespace PLCTransTool.Processors
{
	public class MakerInfo
	{
		public readonly Model[] Models;
		public readonly string Name;

		public MakerInfo(string name, params Model[] models) {
			Name = name;
			Models = models;
		}

		public override string ToString() {
			return Name;
		}
	}
}
