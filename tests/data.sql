-- The tests' data: makers 1 and 2 valid, 3 not valid, 4 deleted, 5 a heading; one category.
INSERT INTO M_02_ITEM (ITEM区分, ITEMCD, 名称, 見出区分, 有効FLG, 削除済FLG) VALUES
    ('CRM_MAKER', 1, 'アルファ', 0, 0, 0),
    ('CRM_MAKER', 2, 'ベータ', 0, NULL, NULL),
    ('CRM_MAKER', 3, 'ガンマ', 0, 1, 0),
    ('CRM_MAKER', 4, 'デルタ', 0, 0, 1),
    ('CRM_MAKER', 5, '見出し', 1, 0, 0),
    ('CRM_SKBN', 1, '飲料', 0, 0, 0);

INSERT INTO M_20_商品 (商品CD, 商品名, 略称, カナ名称, 商品情報1, 商品情報2, 商品区分, MAKERCD, 有効FLG, 削除済FLG) VALUES
    (1, 'りんごジュース', 'アップル', 'リンゴジュース', '果汁百', '瓶入り', 1, 1, 0, 0),
    (2, 'ぶどうゼリー', 'グレープ', 'ブドウゼリー', 'デザート', '冷蔵', 1, 2, 0, NULL),
    (3, 'みかん缶', 'ミカン', 'ミカンカン', NULL, NULL, 1, 1, 1, 0),
    (4, 'もも', 'モモ', 'モモ', NULL, NULL, 1, 1, 0, 1),
    (5, 'なし', 'ナシ', 'ナシ', NULL, NULL, NULL, 3, 0, 0);
