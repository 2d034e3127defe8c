namespace Common.Utilities {
	/// <summary>
	/// Summary description for IconInterface.
	/// </summary>
	public interface IconInterface {
		void setByFaceId(int faceId);
		void setByIconPath(string _icon, string _mask);
	}
}
