-- The tables that the dialogs read, for SQL Server and for the stand-in in stubs/.
CREATE TABLE M_20_商品 (
    商品CD INT NOT NULL PRIMARY KEY,
    商品名 NVARCHAR(40),
    略称 NVARCHAR(20),
    カナ名称 NVARCHAR(40),
    商品情報1 NVARCHAR(100),
    商品情報2 NVARCHAR(100),
    商品区分 INT,
    MAKERCD INT,
    有効FLG INT,
    削除済FLG INT
);

-- Makers (ITEM区分 'CRM_MAKER') and product categories ('CRM_SKBN').
CREATE TABLE M_02_ITEM (
    ITEM区分 NVARCHAR(20) NOT NULL,
    ITEMCD INT NOT NULL,
    名称 NVARCHAR(40),
    見出区分 INT,
    有効FLG INT,
    削除済FLG INT,
    PRIMARY KEY (ITEM区分, ITEMCD)
);
