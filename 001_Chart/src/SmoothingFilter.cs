/*
 * Blurs a bitmap into a grey one. Each pixel is first reduced to the average of its red, green and
 * blue, then replaced by the mean of its 3x3 neighbourhood, and the result is written back as an
 * opaque grey bitmap. Each helper catches its own exceptions and returns null, and the next stage
 * then fails on that null and returns null as well, so Execute yields null if any stage fails.
 */
using System;
using System.Drawing;
internal class SmoothingFilter          //空間スムージング
{
    private const int maskSize = 3;     //マスクサイズの設定

    public static Bitmap Execute(Bitmap bitmap)     //平滑化処理を含むメイン処理
    {
        Byte[,] grayscale =  ToBytesOfGrayscale(bitmap);          //ビットマップを画像データに変換

        // Nine equal weights summing to 1 make a plain average, so a uniform interior area keeps
        // its level.
        double[,] mask =                            //スムージング用のマスクデータ
            {
                {1.0/9.0,1.0/9.0,1.0/9.0}  ,
                {1.0/9.0,1.0/9.0,1.0/9.0},
                {1.0/9.0,1.0/9.0,1.0/9.0}
            };

        return BytesToBitmap(ImageProcessingForMask(grayscale, mask));                      //スムージング処理を行い、処理結果を画像データに変換
    }
    private static byte[,] ImageProcessingForMask(byte[,] inputdata, double[,] mask)    //スムージング処理
    {
        try
        {
            int outDataWidth = inputdata.GetLength(0);          //画像データの横サイズ
            int outDataHeight = inputdata.GetLength(1);          //画像データの縦サイズ
            byte[,] outdata = new byte[outDataWidth, outDataHeight];         //処理後のデータ格納用の2次元配列


            for (int outDataY = 0; outDataY < outDataHeight; outDataY++)     //出力先画像データの行スキャン
            {
                for (int outDataX = 0; outDataX < outDataWidth; outDataX++)      //出力先画像データの列スキャン
                {
                    double pixelValue = 0.0;
                    for (int dy = -1; dy <= 1; dy++)    //入力データ行（入力データの判定量）
                    {
                        for (int dx = -1; dx <= 1; dx++)    //入力データ列（入力データの判定量）
                        {
                            // Neighbours outside the image are skipped while the weights stay 1/9,
                            // so edge pixels keep about six ninths and corners four ninths of a
                            // uniform grey.
                            if (outDataX + dx >= 0 && outDataX + dx < outDataWidth && outDataY + dy >= 0 && outDataY + dy < outDataHeight)   //入力データの判定
                            {
                                pixelValue += inputdata[outDataX + dx, outDataY + dy] * mask[dx + 1, dy + 1];       //マスク処理
                            }
                        }
                    }
                    outdata[outDataX, outDataY] = DblToByte(pixelValue);            //処理結果の配列格納
                }
            }
            return outdata;         //処理後のデータを返す
        }
        catch       //エラーハンドリング
        {
            return null;
        }
    }
    /// <summary>
    /// Out-of-range sums are clamped, and the fraction is truncated rather than rounded, so a sum
    /// just under a whole number drops by one.
    /// </summary>
    private static byte DblToByte(double num)      //Double形の値をByte形に変換
    {
        if (num > 255) { return 255; }      //指定範囲外は補正する
        else if (num < 0.0) { return 0; }
        else { return (byte)num; }
    }
    private static byte[,] ToBytesOfGrayscale(Bitmap bitmap)     //ビットマップを画像データ(グレースケール)に変換
    {
        try
        {
            byte[,] b = new byte[bitmap.Width, bitmap.Height];      //指定の画像サイズの2次元配列を生成
            for (int y = 0; y < bitmap.Height; y++)                 //行スキャン
            {
                for (int x = 0; x < bitmap.Width; x++)              //列スキャン
                {
                    // Uses integer division, so (10 + 20 + 31) / 3 gives 20.
                    b[x, y] = (byte)((bitmap.GetPixel(x, y).R + bitmap.GetPixel(x, y).B + bitmap.GetPixel(x, y).G) / 3);       //ピクセル値の平均
                    
                }
            }
             return b;                   //処理後のデータを返す
        }
        catch       //エラーハンドリング
        {
            return null;
        }
    }
    private static Bitmap BytesToBitmap(byte[,] data)       //画像データをビットマップに変換
    {
        try
        {
            int w = data.GetLength(0);          //横サイズを取得
            int h = data.GetLength(1);          //縦サイズを取得

            Bitmap b = new Bitmap(w, h);            //出力結果用のビットマップ
            for (int y = 0; y < h; y++)             //行スキャン
            {
                for (int x = 0; x < w; x++)         //列スキャン
                {
                    b.SetPixel(x, y, Color.FromArgb(data[x, y], data[x, y], data[x, y]));       //ピクセル単位の色格納
                }
            }
            return b;
        }
        catch       //エラーハンドリング
        {
            return null;
        }
    }
}
