/*
 * Checks a picture's byte size, an edge's scaling and address equality by value.
 */
using ScanLibCSharpNS;
using Xunit;

public class ContractTests
{
    [Fact]
    public void PictureSizeEdgeScaleAndAddressEquality()
    {
        // 10 bits a pixel take two bytes
        Assert.Equal(640 * 480 * 2, new CSPicture(CSPictureFormat.Gray, 640, 480, 2, 10, 1).SizeInBytes());
        Assert.Equal(640 * 480, new CSPicture(CSPictureFormat.Gray, 640, 480, 1, 8, 1).SizeInBytes());

        var edge = new CSEdge(10, 1, 20, 2);
        // Each coordinate is multiplied, then shifted: X times 2 plus 5 (10 gives 25, 20 gives
        // 45), Y times 3 plus 1 (1 gives 4, 2 gives 7).
        edge.Scale(2, 3, 5, 1);
        Assert.Equal(25f, edge.from.X);
        Assert.Equal(4f, edge.from.Y);
        Assert.Equal(45f, edge.to.X);
        Assert.Equal(7f, edge.to.Y);

        Assert.True(new CSIPAddr(192, 168, 0, 1).equal(new CSIPAddr(192, 168, 0, 1)));
        Assert.False(new CSIPAddr(192, 168, 0, 1).equal(new CSIPAddr()));
    }
}
